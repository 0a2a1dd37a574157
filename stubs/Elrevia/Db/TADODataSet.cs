// Stand-in for the Delphi data-access VCL (unit ADODB), outside the kernel's runtime: TADODataSet, the
// general ADO data set that the kernel's TCustomADODataSet creates for result sets and nested data sets.
using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Elrevia.Vcl
{
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.ADODB")]
  public class TADODataSet : TCustomADODataSet
  {
    internal TRDSConnection FRDSConnection;

    public TADODataSet(Component AOwner) : base(AOwner)
    {
    }

    /// <summary>The RDS connection the data set is registered with (its DataSets list).</summary>
    public TRDSConnection RDSConnection
    {
      get { return FRDSConnection; }
      set
      {
        if (FRDSConnection == value) return;
        if (FRDSConnection != null) FRDSConnection.UnRegisterClient(this);
        FRDSConnection = value;
        if (FRDSConnection != null) FRDSConnection.RegisterClient(this, null);
      }
    }

    [ComVisible(false)]
    [CLSCompliant(false)]
    public class ka : TCustomADODataSet.ADODataSetFactory
    {
      public static TADODataSet.ka bkj = new TADODataSet.ka();

      public ka()
      {
        FInstanceTypeHandle = typeof(TADODataSet).TypeHandle;
        FClassParent = TCustomADODataSet.ADODataSetFactory.Instance;
      }

      public override object CreateComponent(Component AOwner)
      {
        return new TADODataSet(AOwner);
      }
    }
  }
}
