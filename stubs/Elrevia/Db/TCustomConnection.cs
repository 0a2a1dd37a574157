// Stand-in for the Delphi DB VCL: the Db unit's TCustomConnection (Elrevia.Vcl), written from its
// subclass TRDSConnection and the ADO components that register with a connection. Connected runs
// the Before/After events around DoConnect/DoDisconnect and tells every registered client.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Elrevia.Vcl
{
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Db")]
  public class TCustomConnection : Component, IDisposable
  {
    internal readonly List<object> FClients = new List<object>();
    internal readonly List<TConnectChangeEvent> FConnectEvents = new List<TConnectChangeEvent>();
    internal TNotifyEvent FAfterConnect, FAfterDisconnect, FBeforeConnect, FBeforeDisconnect;
    protected internal bool Disposed_;

    public TCustomConnection(Component AOwner)
    {
      TComponentHelper.Create(this, AOwner);
    }

    static TCustomConnection()
    {
      RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Db).TypeHandle);
    }

    protected internal virtual void DoConnect() { }
    protected internal virtual void DoDisconnect() { }
    protected internal virtual bool GetConnected() { return false; }

    /// <summary>Opens or closes the connection, with the Before/After events around it.</summary>
    protected internal virtual void SetConnected(bool Value)
    {
      // During streaming this stub connects at once. Delphi's TCustomConnection, while csReading
      // is set, only records a request to connect and opens the connection later in Loaded.
      if (Value == GetConnected()) return;
      if (Value)
      {
        if (FBeforeConnect != null) FBeforeConnect(this);
        DoConnect();
        SendConnectEvent(true);
        if (FAfterConnect != null) FAfterConnect(this);
      }
      else
      {
        if (FBeforeDisconnect != null) FBeforeDisconnect(this);
        SendConnectEvent(false);
        DoDisconnect();
        if (FAfterDisconnect != null) FAfterDisconnect(this);
      }
    }

    public bool Connected { get { return GetConnected(); } set { SetConnected(value); } }

    public void Open() { SetConnected(true); }

    public void Destroying() { TComponentHelper.Destroying(this); }
    public void Close() { SetConnected(false); }

    protected internal void SendConnectEvent(bool Connecting)
    {
      // Only the registered handlers run here. Delphi's SendConnectEvent also sends every dataset
      // client a deConnectChange data event with the new state.
      for (int I = 0; I < FConnectEvents.Count; I++)
        if (FConnectEvents[I] != null) FConnectEvents[I](FClients[I], Connecting);
    }

    /// <summary>A client (dataset or command) that wants to hear when the connection opens or closes.</summary>
    protected internal virtual void RegisterClient(object Client, [Optional, DefaultParameterValue(null)] TConnectChangeEvent Event)
    {
      FClients.Add(Client);
      FConnectEvents.Add(Event);
    }

    protected internal virtual void UnRegisterClient(object Client)
    {
      int I = FClients.IndexOf(Client);
      if (I < 0) return;
      FClients.RemoveAt(I);
      FConnectEvents.RemoveAt(I);
    }

    /// <summary>The registered clients that are datasets.</summary>
    public int DataSetCount
    {
      get
      {
        int Count = 0;
        foreach (object C in FClients) if (C is TDataSet) Count++;
        return Count;
      }
    }

    public TDataSet this[int Index]
    {
      get
      {
        foreach (object C in FClients)
          if (C is TDataSet && Index-- == 0) return (TDataSet)C;
        throw new ArgumentOutOfRangeException("Index");
      }
    }

    public event TNotifyEvent AfterConnect { add { FAfterConnect += value; } remove { FAfterConnect -= value; } }
    public event TNotifyEvent AfterDisconnect { add { FAfterDisconnect += value; } remove { FAfterDisconnect -= value; } }
    public event TNotifyEvent BeforeConnect { add { FBeforeConnect += value; } remove { FBeforeConnect -= value; } }
    public event TNotifyEvent BeforeDisconnect { add { FBeforeDisconnect += value; } remove { FBeforeDisconnect -= value; } }
    public TNotifyEvent get_AfterConnect() { return FAfterConnect; }
    public void set_AfterConnect(TNotifyEvent Value) { FAfterConnect = Value; }
    public TNotifyEvent get_AfterDisconnect() { return FAfterDisconnect; }
    public void set_AfterDisconnect(TNotifyEvent Value) { FAfterDisconnect = Value; }
    public TNotifyEvent get_BeforeConnect() { return FBeforeConnect; }
    public void set_BeforeConnect(TNotifyEvent Value) { FBeforeConnect = Value; }
    public TNotifyEvent get_BeforeDisconnect() { return FBeforeDisconnect; }
    public void set_BeforeDisconnect(TNotifyEvent Value) { FBeforeDisconnect = Value; }

    /// <summary>Closes the connection before the component goes.</summary>
    public new virtual void Dispose()
    {
      if (Disposed_) return;
      Close();
      Disposed_ = true;
      base.Dispose();
    }

    [ComVisible(false)]
    [CLSCompliant(false)]
    public class ConnectionFactoryBase : Elrevia.Delphi.ClassRef
    {
      public static TCustomConnection.ConnectionFactoryBase btj;
      public ConnectionFactoryBase() { FInstanceTypeHandle = typeof(TCustomConnection).TypeHandle; }
      static ConnectionFactoryBase() { btj = new TCustomConnection.ConnectionFactoryBase(); }

      public virtual object akz(Component AOwner) { return new TCustomConnection(AOwner); }
    }
  }
}
