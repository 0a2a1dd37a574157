using System.Collections.Generic;
using Elrevia.Vcl;
using LorlaRel.NDK;
using Xunit;

namespace LorlaRel.Tests
{
  /// <summary>The kernel's own runtime: the query parser of a layer's FindFirst, the BCD arithmetic of database fields,
  /// class references, metafiles, the bucket list, run-time type information, field values, the rectangles of the kernel's utilities and the class finder's groups.</summary>
  public class RuntimeTests
  {
    /// <summary>A data set of one managed record: it keeps what a field stores and gives it back.</summary>
    private class OneRecord : TDataSet
    {
      private object stored;
      public OneRecord() : base(null) { IsManaged = true; }
      protected override void SetFieldData(TField Field, object Buffer, bool NativeFormat) { stored = Buffer; }
      public override bool GetFieldData(TField Field, out object Buffer, bool NativeFormat) { Buffer = stored; return stored != null; }
    }

    /// <summary>A data set of one unmanaged record: it keeps the bytes of the buffer a field stores.</summary>
    private class OneBuffer : TDataSet
    {
      public byte[] stored;
      public OneBuffer() : base(null) { }
      protected override void SetFieldData(TField Field, System.IntPtr Buffer)
      {
        stored = new byte[Field.DataSize];
        System.Runtime.InteropServices.Marshal.Copy(Buffer, stored, 0, stored.Length);
      }
    }

    private class Overloads
    {
      public void Put(int _value) { }
      public void Put(string _value) { }
    }

    private static List<int> found(TGIS_LayerVector _layer, string _query)
    {
      List<int> numbers = new List<int>();
      for (TGIS_Shape shp = _layer.FindFirst(_layer.Extent, _query, null, "", true); shp != null; shp = _layer.FindNext())
        numbers.Add(System.Convert.ToInt32(shp.GetField("NumPonto")));
      numbers.Sort();
      return numbers;
    }

    [Fact]
    public void InListTakesNegativeItemsAndAComputedTestedValue()
    {
      TGIS_LayerVector layer = Network.Nodes("AcqPto01");
      Network.AddNode(layer, 300010, 7000010, 1, 1);
      Network.AddNode(layer, 300020, 7000020, 2, 0);
      Network.AddNode(layer, 300030, 7000030, 3, 1);
      layer.SaveAll();

      Assert.Equal(new[] { 2, 3 }, found(layer, "NumPonto IN (2, -1, 3)"));
      Assert.Equal(new[] { 1, 3 }, found(layer, "NumPonto - 4 IN (-3, -1)"));
    }

    [Fact]
    public void BcdDividesWithABorrowDividesWholeAndTakesSmallDoubles()
    {
      Assert.Equal(0.25, (double)((TBcd)1 / (TBcd)4));
      Assert.Equal(2, TBcd.op_IntDivide((TBcd)10, (TBcd)4));
      Assert.Equal(1e-20, (double)(TBcd)1e-20);
    }

    [Fact]
    public void FmtBcdFieldKeepsTheDecimalsAndSizeOfAFloat()
    {
      TFMTBCDField field = new TFMTBCDField(null);
      field.FieldName = "Vazao";
      field.DataSet = new OneRecord();
      field.AsFloat = 0.123456;
      Assert.Equal(0.123456, field.AsFloat);
      field.AsFloat = 1e16;
      Assert.Equal(1e16, field.AsFloat);
    }

    [Fact]
    public void BytesFieldOfAnUnmanagedDataSetStoresAnEmptyArrayAsZeros()
    {
      TBytesField field = new TBytesField(null);
      field.FieldName = "Chave";
      field.Size = 4;
      OneBuffer data = new OneBuffer();
      field.DataSet = data;
      // An empty variant array holds no byte array: the field's bytes are stored empty.
      field.Value = new object[0];
      Assert.Equal(new byte[4], data.stored);
    }

    [Fact]
    public void MethodAddressFindsAMethodItsClassDeclaresAsOverloads()
    {
      System.Reflection.MemberInfo method = Elrevia.Delphi.TObjectHelper.MethodAddress(Elrevia.Delphi.Units.System.TypeHandleToClass(typeof(Overloads).TypeHandle), "Put");
      Assert.Equal("Put", method.Name);
      Assert.Null(Elrevia.Delphi.Units.System.CurrentException);
    }

    [Fact]
    public void AProxyWithoutAClassGivesNoClassReference()
    {
      // The proxy is internal to the kernel: it is made as ClassReference.CreateInstance() makes it.
      object proxy = System.Activator.CreateInstance(typeof(TGIS_LayerVector).Assembly.GetType("App.ClassReflection.ObjectProxy"), true);
      Assert.Null(proxy.GetType().GetMethod("GetClassRef").Invoke(proxy, null));
    }

    [Fact]
    public void AMetafileWithoutAHandleIsEmpty()
    {
      Assert.True(new TMetafile().Empty);
    }

    [Fact]
    public void BucketListRaisesListErrorsForObjectItems()
    {
      TBucketList list = new TBucketList(TBucketListSizes.bl16);
      object item = new object();
      Assert.Throws<EListError>(() => list[item]);
      Assert.Throws<EListError>(() => list[item] = null);
      list.Add(item, null);
      Assert.Throws<EListError>(() => list.Add(item, null));
    }

    [Fact]
    public void OrdinalOfATrueBooleanPropertyIsOne()
    {
      Assert.Equal(1, Elrevia.Vcl.Units.TypInfo.GetOrdProp(new System.IO.MemoryStream(), "CanRead"));
    }

    [Fact]
    public void AssignValueHandsALargeInt64ToTheFloatField()
    {
      TFloatField field = new TFloatField(null);
      field.MaxValue = 1e9;
      Assert.Throws<EDatabaseError>(() => field.AssignValue(3000000000L));
    }

    [Fact]
    public void RectTakesItsEdges()
    {
      System.Drawing.Rectangle rect = TGIS_Utils.Rect(10, 10, 100, 50);
      Assert.Equal(new[] { 10, 10, 100, 50 }, new[] { rect.Left, rect.Top, rect.Right, rect.Bottom });
    }

    [Fact]
    public void ClassFinderTakesAnActiveGroupThatKnowsTheClassOnce()
    {
      // The root group knows every MarshalByRefObject and is the active one until a current class is set.
      TClassFinder finder = new TClassFinder(Elrevia.Delphi.Units.System.TypeHandleToClass(typeof(System.IO.MemoryStream).TypeHandle), true);
      TList groups = (TList)typeof(TClassFinder).GetField("matchingGroups", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).GetValue(finder);
      Assert.Equal(1, groups.Count);
    }
  }
}
