namespace App.Output {
    [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
    internal struct WriterHolder {
        /// <summary>
        /// The struct's auto layout means it cannot be marshaled to unmanaged code.
        /// </summary>
        public Elrevia.Vcl.TWriter Writer;

        static WriterHolder() {
        }
    }
}
