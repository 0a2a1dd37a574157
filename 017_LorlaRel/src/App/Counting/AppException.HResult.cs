// AppException's CreateHResult constructor, which ComException, HResultException and the
// exception class reference (ExceptionClass.Create) call.
using System.Runtime.InteropServices;

namespace App.Exceptions {
    internal partial class AppException {
      /// <summary>
      /// The message defaults to empty and the kind to ExceptionKind.None; the HRESULT becomes the
      /// exception's HResult.
      /// </summary>
      [Elrevia.Delphi.TIdentifier("CreateHResult")]
      public AppException([Elrevia.Vcl.HRESULT] int AResult, [In, DefaultParameterValue("")] string AMessage, [In, DefaultParameterValue(ExceptionKind.None)] ExceptionKind AKind) : base(AMessage) {
        HResult = AResult;
      }
    }
}
