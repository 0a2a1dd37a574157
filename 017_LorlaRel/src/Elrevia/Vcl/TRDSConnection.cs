/*
 * Wraps a remote data-service object as a connection component. Connecting creates an IDataspace
 * the first time, asks it for a server object by ServerName and ComputerName, and keeps that
 * object in appServer; the component counts as connected while that value is not clear.
 * GetRecordset opens the connection on demand and then gets a _Recordset in one of two ways: it
 * invokes a fixed member through IDispatch with the command and connection strings, or it invokes
 * the command text itself as a member name with no arguments. ApplyServerName chooses between
 * those two paths. Disconnecting clears the server object and the cached dispatch ID, so the next
 * connection looks the ID up again.
 */
using System.Runtime.InteropServices;
namespace Elrevia.Vcl
{
  using System;
  using System.ComponentModel;
  using System.Runtime.CompilerServices;
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.ADODB")]
  public class TRDSConnection : TCustomConnection
  {
    /// <summary>
    /// Created once in DoConnect and reused across reconnects; only Dispose sets it back to null.
    /// </summary>
    internal IDataspace dataSpace;
    internal string computerName;
    internal string serverName;
    /// <summary>
    /// Server object returned by the data space; a clear variant here is what GetConnected reads as
    /// disconnected.
    /// </summary>
    internal object appServer;
    /// <summary>
    /// Copied onto the data space at each connect, so a change only affects the next connection.
    /// </summary>
    internal int internetTimeout;
    /// <summary>
    /// Set only by ApplyServerName; when true GetRecordset uses InvokeNamedMethod, otherwise
    /// QueryRecordset.
    /// </summary>
    internal bool useDirectCall;
    /// <summary>
    /// Cached member ID for QueryRecordset; -1 means not yet looked up. DoDisconnect resets it so
    /// an ID from an earlier server object is never reused.
    /// </summary>
    internal int dispatchId;
    public TRDSConnection(System.ComponentModel.Component AOwner) : base(AOwner)
    {
      // Starts with no cached ID, then passes the same encoded constant that ApplyServerName
      // compares against, so the name matches at position 1 and useDirectCall starts out false.
      this.dispatchId = -1;
      this.ApplyServerName(TextHelpers.DecodeBase64Unicode("UgBEAFMAUwBlAHIAdgBlAHIALgBEAGEAdABhAEYAYQBjAHQAbwByAHkA"));
    }
    static TRDSConnection()
    {
      // Runs the ADODB unit's class constructor before any static state of this class is used.
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.ADODB).TypeHandle);
    }
    /// <summary>
    /// Only design-time changes close an open connection; at run time a new server or computer name
    /// takes effect at the next connect.
    /// </summary>
    internal void CloseIfDesigning()
    {
      if (this.Connected)
      {
        if ( (TComponentHelper.get_ComponentState(this) & Elrevia.Vcl.TComponentState.csDesigning) != 0 )
        {
          this.Close();
        }
      }
    }
    /// <summary>
    /// Clears RDSConnection on every TADODataSet in the data-set list, counting down from the last
    /// index to 0. Data sets of other types are left as they are, and an empty list skips the loop.
    /// </summary>
    internal void DetachDataSets()
    {
int              index                                                ;
      {
        index = (this.DataSetCount - 1);
        if ( (index >= 0) )
        {
          do
          {
            if ( (this[index] is TADODataSet) )
            {
              (this[index] as TADODataSet).RDSConnection = null;
            }
            index--;
          }
          while ( index != -1 );
        }
      }
    }
    /// <summary>
    /// Stores the name first, then compares upper-cased copies of the name and the constant, so the
    /// test ignores letter case.
    /// </summary>
    internal void ApplyServerName( [In] string value)
    {
      this.CloseIfDesigning();
      this.serverName = value;
      {
        string upperName;
        if ( Elrevia.Delphi.Units.System.bdb(value, null) != 0 )
        {
          upperName = value.ToUpper();
        }
        else
        {
          upperName = "";
        }
        string upperDefault;
        if ( Elrevia.Delphi.Units.System.bdb(TextHelpers.DecodeBase64Unicode("UgBEAFMAUwBlAHIAdgBlAHIALgBEAGEAdABhAEYAYQBjAHQAbwByAHkA"), null) != 0 )
        {
          upperDefault = TextHelpers.DecodeBase64Unicode("UgBEAFMAUwBlAHIAdgBlAHIALgBEAGEAdABhAEYAYQBjAHQAbwByAHkA").ToUpper();
        }
        else
        {
          upperDefault = "";
        }
        // A result of 1 means the name sits at the start of the constant. A name equal to the
        // constant in any letter case, or a leading part of it, gives false and sends GetRecordset
        // to QueryRecordset; any other name gives true.
        this.useDirectCall =  !(Elrevia.Delphi.Units.System.Pos(upperName, upperDefault) == 1);
      }
    }
    internal void SetComputerName( [In] string value)
    {
      this.CloseIfDesigning();
      this.computerName = value;
    }
    protected internal override void DoConnect()
    {
      // The data space survives DoDisconnect, so reconnecting reuses the same object.
      if ( this.dataSpace == null )
      {
        this.dataSpace = (IDataspace)Elrevia.Vcl.Units.ADODB.fEcIpbNi3(new Guid(TextHelpers.DecodeBase64Unicode("ewBCAEQAOQA2AEMANQA1ADYALQA2ADUAQQAzAC0AMQAxAEQAMAAtADkAOAAzAEEALQAwADAAQwAwADQARgBDADIAOQBFADMANgB9AA==")));
      }
      this.dataSpace.InternetTimeout = this.InternetTimeout;
      this.appServer = this.dataSpace.CreateObject(this.ServerName, this.ComputerName);
    }
    protected internal override void DoDisconnect()
    {
      // Setting Unassigned makes GetConnected return false. Resetting dispatchId forces
      // QueryRecordset to look the ID up again on the next server object.
      this.appServer = OleVariantHelper.op_Implicit(VariantHelper.Unassigned());
      this.dispatchId = -1;
    }
    protected internal override bool GetConnected()
    {
      {
        bool result;
        result =  !Elrevia.Vcl.Units.Variants.VarIsClear(OleVariantHelper.op_Implicit(this.appServer));
        return result;
      }
    }
    /// <summary>
    /// Adds nothing to the base registration; it only forwards the call.
    /// </summary>
    protected internal override void RegisterClient(object Client,  [DefaultParameterValue(null)] TConnectChangeEvent Event)
    {
      base.RegisterClient(Client, Event);
    }
    protected internal override void UnRegisterClient(object Client)
    {
      base.UnRegisterClient(Client);
    }
    /// <summary>
    /// Close runs while data sets are still linked, and their links are cleared before the data
    /// space is dropped. Disposed_ makes any repeated call do nothing.
    /// </summary>
    override public void Dispose()
    {
      if ( !this.Disposed_ )
      {
        this.Destroying();
        this.Close();
        this.DetachDataSets();
        this.dataSpace = null;
        base.Dispose();
        this.Disposed_ = true;
      }
    }
    public _Recordset GetRecordset( [In] string CommandText,  [DefaultParameterValue("")] string ConnectionString)
    {
      ah.RecordsetRequest request;
      request = new ah.RecordsetRequest();
      request.o7yn25EnX = ConnectionString;
      request.i2ObgHMb2 = CommandText;
      // Opens on demand, so callers need not connect first; both helpers cast the server object to
      // IDispatch and need it to be set.
      if ( !this.Connected )
      {
        this.Open();
      }
      {
        _Recordset result;
        // The direct path reads only the command text, as a member name; the connection string is
        // carried in the request but not used there.
        if ( this.useDirectCall )
        {
          result = TRDSConnection.InvokeNamedMethod(this, ref request);
        }
        else
        {
          result = TRDSConnection.QueryRecordset(ref request, this);
        }
        return result;
      }
    }
    // Properties
    [OleVariant()]
    [Browsable(false)]
    public object AppServer
    {
      [return: OleVariant()]
      get
      {
        {
          object result;
          result = this.appServer;
          return result;
        }
      }
    }
    [Browsable(false)]
    public IDataspace DataSpaceObject
    {
      get
      {
        {
          IDataspace result;
          result = this.dataSpace;
          return result;
        }
      }
    }

    [Browsable(true)]
    public string ComputerName
    {
      get
      {
        {
          string result;
          result = this.computerName;
          return result;
        }
      }
      // Goes through SetComputerName, so a design-time change closes the connection first.
      [param: In] set
      {
        this.SetComputerName(value);
      }
    }
    [DefaultValue((short)0)]
    [Browsable(true)]
    public bool Connected
    {
      get
      {
        {
          bool result;
          result = base.Connected;
          return result;
        }
      }
      set
      {
        base.Connected = value;
      }
    }
    [DefaultValue(0)]
    [Browsable(true)]
    public int InternetTimeout
    {
      get
      {
        {
          int result;
          result = this.internetTimeout;
          return result;
        }
      }
      set
      {
        this.internetTimeout = value;
      }
    }
    [Browsable(true)]
    public string ServerName
    {
      get
      {
        {
          string result;
          result = this.serverName;
          return result;
        }
      }
      // Goes through ApplyServerName, which also works out useDirectCall again.
      [param: In] set
      {
        this.ApplyServerName(value);
      }
    }
    /// <summary>
    /// Returns useDirectCall, so it is true exactly when the current ServerName did not match at
    /// position 1 in ApplyServerName.
    /// </summary>
    public bool stored_ServerName()
    {
      {
        bool result;
        result = this.useDirectCall;
        return result;
      }
    }

    #region Events
    /// <summary>
    /// Each event and its get_/set_ pair forward to the base class. Synchronized makes every
    /// accessor lock on this instance, so concurrent subscribe and unsubscribe calls on one
    /// connection run one at a time.
    /// </summary>
    public event TNotifyEvent AfterConnect
    {
      [MethodImpl(MethodImplOptions.Synchronized)]
      add
      {
        base.AfterConnect += value;
      }
      [MethodImpl(MethodImplOptions.Synchronized)]
      remove
      {
        base.AfterConnect -= value;
      }
    }
    [MethodImpl(MethodImplOptions.Synchronized)]
    public TNotifyEvent get_AfterConnect()
    {
      {
        return base.get_AfterConnect();
      }
    }
    [MethodImpl(MethodImplOptions.Synchronized)]
    public void set_AfterConnect(TNotifyEvent Value)
    {
      base.set_AfterConnect(Value);
    }
    public event TNotifyEvent AfterDisconnect
    {
      [MethodImpl(MethodImplOptions.Synchronized)]
      add
      {
        base.AfterDisconnect += value;
      }
      [MethodImpl(MethodImplOptions.Synchronized)]
      remove
      {
        base.AfterDisconnect -= value;
      }
    }
    [MethodImpl(MethodImplOptions.Synchronized)]
    public TNotifyEvent get_AfterDisconnect()
    {
      {
        return base.get_AfterDisconnect();
      }
    }
    [MethodImpl(MethodImplOptions.Synchronized)]
    public void set_AfterDisconnect(TNotifyEvent Value)
    {
      base.set_AfterDisconnect(Value);
    }
    public event TNotifyEvent BeforeConnect
    {
      [MethodImpl(MethodImplOptions.Synchronized)]
      add
      {
        base.BeforeConnect += value;
      }
      [MethodImpl(MethodImplOptions.Synchronized)]
      remove
      {
        base.BeforeConnect -= value;
      }
    }
    [MethodImpl(MethodImplOptions.Synchronized)]
    public TNotifyEvent get_BeforeConnect()
    {
      {
        return base.get_BeforeConnect();
      }
    }
    [MethodImpl(MethodImplOptions.Synchronized)]
    public void set_BeforeConnect(TNotifyEvent Value)
    {
      base.set_BeforeConnect(Value);
    }
    public event TNotifyEvent BeforeDisconnect
    {
      [MethodImpl(MethodImplOptions.Synchronized)]
      add
      {
        base.BeforeDisconnect += value;
      }
      [MethodImpl(MethodImplOptions.Synchronized)]
      remove
      {
        base.BeforeDisconnect -= value;
      }
    }
    [MethodImpl(MethodImplOptions.Synchronized)]
    public TNotifyEvent get_BeforeDisconnect()
    {
      {
        return base.get_BeforeDisconnect();
      }
    }
    [MethodImpl(MethodImplOptions.Synchronized)]
    public void set_BeforeDisconnect(TNotifyEvent Value)
    {
      base.set_BeforeDisconnect(Value);
    }
    #endregion
    /// <summary>
    /// Invokes one fixed member of the server object, named by an encoded constant, with three
    /// arguments and casts the returned value to _Recordset.
    /// </summary>
    private static _Recordset QueryRecordset([In] ref ah.RecordsetRequest request, [In] TRDSConnection connection)
    {
int              status, invokeResult ;
      _Recordset       recordset      ;
      tagDISPPARAMS    dispParams     ;
      string           methodName     ;
      int              errorCode      ;
      tagEXCEPINFO     exceptionInfo  ;
      object           result         ;
      object           returned       ;
      IDispatch        dispatch       ;

      dispParams = new tagDISPPARAMS();
      dispatch = (IDispatch)(connection.AppServer);
      // The ID is looked up once per connection and stored on the connection; DoDisconnect sets it
      // back to -1.
      if ( (connection.dispatchId == -1) )
      {
        methodName = TextHelpers.DecodeBase64Unicode("UQB1AGUAcgB5AA==");
        Elrevia.Vcl.Units.ComObj.OleCheck(dispatch.GetIDsOfNames(new Guid(TextHelpers.DecodeBase64Unicode("MAAwADAAMAAwADAAMAAwAC0AMAAwADAAMAAtADAAMAAwADAALQAwADAAMAAwAC0AMAAwADAAMAAwADAAMAAwADAAMAAwADAA")), ref methodName, 1, 0, out connection.dispatchId));
      }
      try
      {
        // The array order is 0, then the command text, then the connection string. They are turned
        // into native variants, which must be freed afterwards.
        dispParams.cArgs = 3;
        object[] arguments = new object[3];
        {
          arguments[0] = 0;
          arguments[1] = request.i2ObgHMb2;
          arguments[2] = request.o7yn25EnX;
        };
        dispParams.rgvarg = Elrevia.Vcl.Units.WinUtils.GetNativeVariantsForObjects(arguments);
        invokeResult = dispatch.Invoke(connection.dispatchId, new Guid(TextHelpers.DecodeBase64Unicode("MAAwADAAMAAwADAAMAAwAC0AMAAwADAAMAAtADAAMAAwADAALQAwADAAMAAwAC0AMAAwADAAMAAwADAAMAAwADAAMAAwADAA")), 1024, 1, ref dispParams, out returned, out exceptionInfo, System.IntPtr.Zero);
        result = returned;
        status = invokeResult;
        errorCode = status;
      }
      finally
      {
        // Runs even if Invoke throws, so the native argument variants are released on every path.
        Elrevia.Vcl.Units.WinUtils.FreeNativeVariants(dispParams.rgvarg, dispParams.cArgs);
      }
      // A nonzero status from Invoke is raised as an error using the exception info the call
      // filled in; only a zero status reaches the cast.
      if ( (errorCode != 0) )
      {
        Elrevia.Vcl.Units.ComObj.DispatchInvokeError(errorCode, exceptionInfo);
      }
      recordset = (_Recordset)(result);
      return recordset;
    }
    /// <summary>
    /// Treats the command text as a member name. It looks up the ID on every call and caches
    /// nothing, invokes the member with an empty parameter block, and casts the result. A member
    /// that yields anything other than a _Recordset makes the cast fail.
    /// </summary>
    private static _Recordset InvokeNamedMethod([In] TRDSConnection connection, [In] ref ah.RecordsetRequest request)
    {
int              status, invokeResult ;
      _Recordset       recordset      ;
      tagDISPPARAMS    dispParams     ;
      string           methodName     ;
      int              memberId       ;
      int              errorCode      ;
      tagEXCEPINFO     exceptionInfo  ;
      object           result         ;
      object           returned       ;
      IDispatch        dispatch       ;

      dispParams = new tagDISPPARAMS();
      methodName = request.i2ObgHMb2;
      dispatch = (IDispatch)(connection.appServer);
      {
        Elrevia.Vcl.Units.ComObj.OleCheck(dispatch.GetIDsOfNames(new Guid(TextHelpers.DecodeBase64Unicode("MAAwADAAMAAwADAAMAAwAC0AMAAwADAAMAAtADAAMAAwADAALQAwADAAMAAwAC0AMAAwADAAMAAwADAAMAAwADAAMAAwADAA")), ref methodName, 1, 0, out memberId));
        // Unlike QueryRecordset, this passes 2 rather than 1 as the fourth argument and sends no
        // arguments, so there are no native variants to free.
        invokeResult = dispatch.Invoke(memberId, new Guid(TextHelpers.DecodeBase64Unicode("MAAwADAAMAAwADAAMAAwAC0AMAAwADAAMAAtADAAMAAwADAALQAwADAAMAAwAC0AMAAwADAAMAAwADAAMAAwADAAMAAwADAA")), 1024, 2, ref dispParams, out returned, out exceptionInfo, System.IntPtr.Zero);
        result = returned;
        status = invokeResult;
        errorCode = status;
        if ( (errorCode != 0) )
        {
          Elrevia.Vcl.Units.ComObj.DispatchInvokeError(errorCode, exceptionInfo);
        }
        recordset = (_Recordset)(result);
      }
      return recordset;
    }
    [ComVisible(false), CLSCompliant(false)]
    public class RdsConnectionFactory : TCustomConnection.ConnectionFactoryBase
    {
      static public TRDSConnection.RdsConnectionFactory Instance;
      /// <summary>
      /// Creates the shared Instance, then runs TRDSConnection's class constructor, so ADODB
      /// initialisation is done before the factory builds any connection.
      /// </summary>
      static RdsConnectionFactory()
      {
        Instance = new TRDSConnection.RdsConnectionFactory();
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TRDSConnection).TypeHandle);
      }
      /// <summary>
      /// The constructor it calls runs ApplyServerName, so the returned connection already has
      /// useDirectCall set.
      /// </summary>
      override public object akz(System.ComponentModel.Component AOwner)
      {
        return new TRDSConnection(AOwner);
      }
      public RdsConnectionFactory() : base()
      {
        FInstanceTypeHandle = typeof(TRDSConnection).TypeHandle;
        FClassParent = TCustomConnection.ConnectionFactoryBase.btj;
      }
    }
  }
}
