// The Graphics unit's shared drawing-object data (fonts, pens, brushes), written from the callers in
// Elrevia/Vcl (TFont, TPen, TBrush, TCanvas): equal settings share one TResData and one GDI handle,
// counted by the resource manager of their kind.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using Elrevia.Delphi;

namespace Elrevia.Vcl
{
    /// <summary>Base of TFont, TPen and TBrush: the shared data, a lock and the change notification.</summary>
    [TUnitName("Elrevia.Vcl.Graphics")]
    public abstract class TGraphicsObject : MarshalByRefObject
    {
        protected internal TResData FData;
        private readonly object lockObject = new object();
        public TNotifyEvent OnChange;
        /// <summary>The owner (a canvas) whose lock also guards this object; itself when none.</summary>
        public object OwnerLock;

        protected TGraphicsObject() { }

        public void set_OnChange(TNotifyEvent Value) { OnChange = Value; }
        public void Lock() { System.Threading.Monitor.Enter(OwnerLock ?? lockObject); }
        public void Unlock() { System.Threading.Monitor.Exit(OwnerLock ?? lockObject); }

        protected internal virtual void Changed() { if (OnChange != null) OnChange(this); }

        /// <summary>What a subclass does not copy itself cannot be assigned.</summary>
        public virtual void Assign(MarshalByRefObject Source)
        {
            throw new EConvertError(string.Format("Cannot assign a {0} to a {1}", Source == null ? "nil" : Source.GetType().Name, GetType().Name));
        }

        [ComVisible(false)]
        [CLSCompliant(false)]
        public class GraphicsObjectClass : ClassRef
        {
            public static GraphicsObjectClass Instance = new GraphicsObjectClass();
            public static GraphicsObjectClass bxj { get { return Instance; } }
            public GraphicsObjectClass() { FInstanceTypeHandle = typeof(TGraphicsObject).TypeHandle; }
        }
    }

    /// <summary>Font settings shared by equal fonts; the handle is made on first use.</summary>
    [TUnitName("Elrevia.Vcl.Graphics")]
    public class TFontData : TResData
    {
        public IntPtr FontHandle;
        public int Height;
        public int Orientation;
        public TFontPitch Pitch;
        public TFontStyles Style;
        public TFontCharset Charset;
        public string Name;

        protected internal override IntPtr GetHandle() { return FontHandle; }
        protected internal override void ClearHandle() { FontHandle = IntPtr.Zero; }
        public new TFontData Clone() { return (TFontData)base.Clone(); }

        public override bool Equals(object obj)
        {
            TFontData o = obj as TFontData;
            return o != null && Height == o.Height && Orientation == o.Orientation && Pitch == o.Pitch && Style == o.Style
                && Charset == o.Charset && string.Equals(Name, o.Name, StringComparison.OrdinalIgnoreCase);
        }
        public override int GetHashCode() { return Height ^ (Orientation << 8) ^ ((int)Style << 16) ^ ((int)Charset << 20) ^ (Name ?? "").ToUpperInvariant().GetHashCode(); }
    }

    /// <summary>Pen settings shared by equal pens.</summary>
    [TUnitName("Elrevia.Vcl.Graphics")]
    public class TPenData : TResData
    {
        public IntPtr PenHandle;
        public TColor Color;
        public int Width;
        public TPenStyle Style;

        protected internal override IntPtr GetHandle() { return PenHandle; }
        protected internal override void ClearHandle() { PenHandle = IntPtr.Zero; }
        public new TPenData Clone() { return (TPenData)base.Clone(); }

        public override bool Equals(object obj)
        {
            TPenData o = obj as TPenData;
            return o != null && Color == o.Color && Width == o.Width && Style == o.Style;
        }
        public override int GetHashCode() { return (int)Color ^ (Width << 24) ^ ((int)Style << 28); }
    }

    /// <summary>
    /// Hands out one TResData for each distinct setting: Acquire returns the stored equal data (counting
    /// one more user), SetData moves an object to other data and releases the old, whose handle is
    /// deleted when its last user goes.
    /// </summary>
    public sealed class TResourceManager
    {
        private readonly Dictionary<TResData, TResData> table = new Dictionary<TResData, TResData>();
        private readonly object lockObject = new object();

        public void Lock() { System.Threading.Monitor.Enter(lockObject); }
        public void Unlock() { System.Threading.Monitor.Exit(lockObject); }

        public TResData Acquire(TResData data)
        {
            lock (lockObject)
            {
                TResData shared;
                if (!table.TryGetValue(data, out shared)) { shared = data; table.Add(shared, shared); }
                shared.RefCount++;
                return shared;
            }
        }
        public TFontData Acquire(TFontData data) { return (TFontData)Acquire((TResData)data); }
        public TPenData Acquire(TPenData data) { return (TPenData)Acquire((TResData)data); }
        public TBrushData Acquire(TBrushData data) { return (TBrushData)Acquire((TResData)data); }

        public void Release(TResData data)
        {
            if (data == null) return;
            lock (lockObject)
            {
                if (--data.RefCount > 0) return;
                TResData stored;
                if (table.TryGetValue(data, out stored) && ReferenceEquals(stored, data)) table.Remove(data);
            }
            data.Dispose();
        }

        public void SetData(TGraphicsObject owner, TResData data)
        {
            TResData old = owner.FData;
            owner.FData = Acquire(data);
            Release(old);
            owner.Changed();
        }

        // The same members under the names the callers use.
        public TResData ShareData(TResData data) { return Acquire(data); }
        public TPenData ShareData(TPenData data) { return Acquire(data); }
        public TBrushData nlWbR5jZc(TBrushData data) { return Acquire(data); }
        public void fcv(TGraphicsObject owner, TResData data) { SetData(owner, data); }
        public void EnterLock() { Lock(); }
        public void LeaveLock() { Unlock(); }
        public void ro4uTGcQe() { Lock(); }
        public void o5TI4jiFc() { Unlock(); }
    }

    /// <summary>Keeps a copy of a graphics object's settings and puts them back when freed.</summary>
    [TUnitName("Elrevia.Vcl.Graphics")]
    public class TRecall : IDisposable
    {
        private TGraphicsObject storage, reference;

        public TRecall(TGraphicsObject AStorage, TGraphicsObject AReference)
        {
            storage = AStorage;
            reference = AReference;
            storage.Assign(reference);
        }

        /// <summary>Stops watching: the settings are not put back.</summary>
        public void Forget() { reference = null; }

        public void Dispose()
        {
            if (reference != null) reference.Assign(storage);
            storage = null;
        }
        public void Free() { Dispose(); }

        [ComVisible(false)]
        [CLSCompliant(false)]
        public class Meta : ClassRef
        {
            public static Meta Instance = new Meta();
            public Meta() { FInstanceTypeHandle = typeof(TRecall).TypeHandle; }
        }
    }

    public partial class TCanvas
    {
        // A changed font, pen or brush is selected again before the next drawing.
        protected internal void FontChanged(object Sender) { state &= ~TCanvasState.csFontValid; }
        protected internal void PenChanged(object Sender) { state &= ~TCanvasState.csPenValid; }
        protected internal void BrushChanged(object Sender) { state &= ~TCanvasState.csBrushValid; }
    }

    public partial class TBrush
    {
        /// <summary>The brush's shared data, the same field as FData.</summary>
        internal TResData brushData { get { return FData; } set { FData = value; } }
    }
}

namespace Elrevia.Vcl
{
    [TUnitName("Elrevia.Vcl.Graphics")]
    public class EOutOfResources : Exception { public EOutOfResources(string Msg) : base(Msg) { } }

    [TUnitName("Elrevia.Vcl.Graphics")]
    public class EInvalidGraphicOperation : Exception { public EInvalidGraphicOperation(string Msg) : base(Msg) { } }

    public partial class TBitmapImage
    {
        // The image's fields under the names TBitmap uses.
        internal ref IntPtr handle { get { return ref FHandle; } }
        internal ref IntPtr maskHandle { get { return ref FMaskHandle; } }
        internal ref IntPtr palette { get { return ref FPalette; } }
        internal ref IntPtr dibHandle { get { return ref FDIBHandle; } }
        internal ref tagDIBSECTION dib { get { return ref FDIB; } }
        internal ref TMemoryStream saveStream { get { return ref FSaveStream; } }
        internal ref System.Drawing.Imaging.ImageFormat imageFormat { get { return ref FImageFormat; } }
        internal ref bool halftone { get { return ref FStateFlag; } }
        internal int refCount { get { return RefCount; } }
    }
}
