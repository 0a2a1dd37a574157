/*
 * Declares a COM event interface with eleven callbacks that native code reaches through an
 * IUnknown-based vtable, so each method's slot is fixed by where it sits in the declaration. Most
 * notifications come in pairs: a Will… call before an action and a …Complete call after it, and
 * the Complete call also carries an Error object. Every method takes adStatus by ref, so the
 * handler can write a status back, and every method receives the _Recordset involved.
 */
using System.Runtime.InteropServices;
using Elrevia.Delphi;

namespace Elrevia.Vcl {
	[Guid("00000403-0000-0010-8000-00AA006D2EA4")][ComImport][InterfaceType(ComInterfaceType.InterfaceIsIUnknown
	)]
	public interface RecordsetEventsVt {
		/// <summary>
		/// Reordering, inserting or removing a method here shifts the vtable slots of all later
		/// methods and breaks calls from native code.
		/// </summary>
		void WillChangeField(int cFields, [OleVariant] object Fields, [TOleEnum()] ref uint adStatus, [In()] _Recordset pRecordset);

		void FieldChangeComplete(int cFields, [OleVariant] object Fields, [In()] Error pError, [TOleEnum()] ref uint adStatus, [In()] _Recordset pRecordset);

		void WillChangeRecord([TOleEnum()] uint adReason, int cRecords, [TOleEnum()] ref uint adStatus, [In()] _Recordset pRecordset);

		void RecordChangeComplete([TOleEnum()] uint adReason, int cRecords, [In()] Error pError, [TOleEnum()] ref uint adStatus, [In()] _Recordset pRecordset);

		void WillChangeRecordset([TOleEnum()] uint adReason, [TOleEnum()] ref uint adStatus, [In()] _Recordset pRecordset);

		void RecordsetChangeComplete([TOleEnum()] uint adReason, [In()] Error pError, [TOleEnum()] ref uint adStatus, [In()] _Recordset pRecordset);

		void WillMove([TOleEnum()] uint adReason, [TOleEnum()] ref uint adStatus, [In()] _Recordset pRecordset);

		void MoveComplete([TOleEnum()] uint adReason, [In()] Error pError, [TOleEnum()] ref uint adStatus, [In()] _Recordset pRecordset);

		void EndOfRecordset(ref Elrevia.Delphi.WordBool fMoreData, [TOleEnum()] ref uint adStatus, [In()] _Recordset pRecordset);

		void FetchProgress(int Progress, int MaxProgress, [TOleEnum()] ref uint adStatus, [In()] _Recordset pRecordset);

		void FetchComplete([In()] Error pError, [TOleEnum()] ref uint adStatus, [In()] _Recordset pRecordset);
	}
}
