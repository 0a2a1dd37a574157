// Stand-in for the Delphi data-access VCL (units DB, ADODB, ADOInt), outside the kernel's runtime:
// the event types of the data sets, fields, connections and ADO recordsets, written from their callers
// in 017_LorlaRel (TCustomADODataSet, TField, TADOCommand, contraints.cs).
using Elrevia.Delphi;

namespace Elrevia.Vcl
{
  public delegate void TDataSetNotifyEvent(TDataSet DataSet);
  public delegate void TDataSetErrorEvent(TDataSet DataSet, EDatabaseError E, ref TDataAction Action);
  public delegate void TFilterRecordEvent(TDataSet DataSet, ref bool Accept);

  public delegate void TFieldNotifyEvent(TField Sender);
  public delegate void TFieldGetTextEvent(TField Sender, ref string Text, bool DisplayText);
  public delegate void TFieldSetTextEvent(TField Sender, string Text);

  public delegate void TConnectChangeEvent(object Sender, bool Connecting);

  public delegate void TWillChangeFieldEvent(TCustomADODataSet DataSet, int FieldCount, [OleVariant] object Fields, ref TEventStatus EventStatus);
  public delegate void TFieldChangeCompleteEvent(TCustomADODataSet DataSet, int FieldCount, [OleVariant] object Fields, Error Error, ref TEventStatus EventStatus);
  public delegate void TWillChangeRecordEvent(TCustomADODataSet DataSet, TEventReason Reason, int RecordCount, ref TEventStatus EventStatus);
  public delegate void TRecordChangeCompleteEvent(TCustomADODataSet DataSet, TEventReason Reason, int RecordCount, Error Error, ref TEventStatus EventStatus);
  public delegate void TRecordsetReasonEvent(TCustomADODataSet DataSet, TEventReason Reason, ref TEventStatus EventStatus);
  public delegate void TRecordsetErrorEvent(TCustomADODataSet DataSet, TEventReason Reason, Error Error, ref TEventStatus EventStatus);
  public delegate void TEndOfRecordsetEvent(TCustomADODataSet DataSet, ref WordBool MoreData, ref TEventStatus EventStatus);
  public delegate void TRecordsetEvent(TCustomADODataSet DataSet, Error Error, ref TEventStatus EventStatus);
  public delegate void TFetchProgressEvent(TCustomADODataSet DataSet, int Progress, int MaxProgress, ref TEventStatus EventStatus);
  public delegate void TRecordsetCreate(TCustomADODataSet DataSet, _Recordset Recordset);
}
