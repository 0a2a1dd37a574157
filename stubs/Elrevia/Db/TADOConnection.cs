// Stand-in for the Delphi ADO VCL: the ADODB unit's TADOConnection (Elrevia.Vcl), written from its
// callers TADOCommand and TCustomADODataSet. It holds one ADO Connection object, created through
// CoConnection on connect; where there is no COM (Mono) that creation fails with the managed error
// of ComObj.CreateComObject.
using System.ComponentModel;
using System.Runtime.InteropServices;

namespace Elrevia.Vcl
{
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.ADODB")]
  public class TADOConnection : TCustomConnection
  {
    internal _Connection FConnectionObject;
    internal string FConnectionString = "";
    internal int FTransactionLevel;

    public TADOConnection(Component AOwner) : base(AOwner)
    {
    }

    static TADOConnection()
    {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.ADODB).TypeHandle);
    }

    protected internal override void DoConnect()
    {
      if (FConnectionObject == null)
        FConnectionObject = CoConnection._Create(CoConnection.ConnectionMetaclass.Instance);
      FConnectionObject.Open(FConnectionString, "", "", 0);
    }

    protected internal override void DoDisconnect()
    {
      if (FConnectionObject != null && FConnectionObject.State != 0)
        FConnectionObject.Close();
      FTransactionLevel = 0;
    }

    protected internal override bool GetConnected()
    {
      return FConnectionObject != null && FConnectionObject.State != 0;
    }

    /// <summary>Opens the connection when it is not open yet.</summary>
    public void CheckActive()
    {
      if (!Connected)
        Open();
    }

    public int BeginTrans()
    {
      CheckActive();
      FTransactionLevel = FConnectionObject.BeginTrans();
      return FTransactionLevel;
    }

    public void CommitTrans()
    {
      FConnectionObject.CommitTrans();
      FTransactionLevel--;
    }

    public void RollbackTrans()
    {
      FConnectionObject.RollbackTrans();
      FTransactionLevel--;
    }

    [Browsable(false)]
    public bool InTransaction
    {
      get { return FTransactionLevel > 0; }
    }

    [Browsable(false)]
    public _Connection ConnectionObject
    {
      get { return FConnectionObject; }
    }

    public string ConnectionString
    {
      get { return FConnectionString; }
      set
      {
        Close();
        FConnectionString = value ?? "";
      }
    }

    public override void Dispose()
    {
      base.Dispose();
      FConnectionObject = null;
    }
  }
}
