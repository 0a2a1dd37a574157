/*
 * Wraps a print preview dialog as a designable component that keeps a title, window placement
 * settings and a GIS viewer, and owns a PrintDocument created in the constructor. Each call to
 * Preview builds a new preview form from these stored values, shows the document in it and frees
 * the form afterwards. PrinterSetup edits that same document's printer settings, while Print
 * passes printing to the viewer. SetViewer registers for free notification on the viewer, and
 * Notification clears the reference when that viewer is removed. The document is released once,
 * guarded by IsReleased, whichever dispose path runs first, and the remaining members forward
 * component, persistence and class-reference work to Elrevia helper classes.
 */
#pragma warning disable 0067
#pragma warning disable 1591

using global::System;
using global::LorlaRel.NDK.Units.Native;
using global::LorlaRel.NDK.Units;
using global::System.ComponentModel;
using global::System.CodeDom.Compiler;
using global::System.Diagnostics;
using global::System.Drawing;
using global::System.Drawing.Printing;
using global::System.Globalization;
using global::System.IO;
using global::System.Text;
using global::System.Windows.Forms;
using global::System.Xml;
using global::LorlaRel.NDK.Units.Transformation;
using global::LorlaRel.NDK.Controls;
using global::LorlaRel.NDK.Units.Controls;
namespace LorlaRel.NDK
{
    /// <summary>
    /// Component that keeps preview settings between calls and creates a fresh preview form on
    /// every Preview call, so no form outlives a single call.
    /// </summary>
    [global::Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisControlPrintPreview")]
    public class TGIS_ControlPrintPreviewSimple
        : System.ComponentModel.Component,
          System.IDisposable,
          Elrevia.Vcl.IDesignableComponent,
          Elrevia.Vcl.IPersistentComponent
    {
        #region protected internal fields
        /// <summary>
        /// Owned by this component and created once per instance. Preview, PrinterSetup and
        /// HasPrinter all share this instance, so printer settings chosen in PrinterSetup carry
        /// into later previews. It is freed only through ReleaseDocument.
        /// </summary>
        internal System.Drawing.Printing.PrintDocument Document ;
        /// <summary>
        /// Not owned: this component never frees the viewer. It is changed through SetViewer so
        /// that free notifications stay paired, and Notification sets it to null when the viewer is
        /// removed.
        /// </summary>
        internal TGIS_Viewer Viewer                                   ;
        internal string Title                                         ;
        /// <summary>
        /// These placement values take effect only when Preview copies them onto a new form, so
        /// changing them while a preview is open does not affect that form.
        /// </summary>
        internal System.Windows.Forms.FormWindowState WindowStateValue ;
        internal System.Windows.Forms.FormStartPosition WindowPositionValue ;
        internal int WindowLeftValue                                  ;
        internal int WindowTopValue                                   ;
        internal int WindowWidthValue                                 ;
        internal int WindowHeightValue                                ;
        /// <summary>
        /// Delegate chain built by the Help event accessors. Preview attaches it to each form and
        /// detaches it again in its finally block.
        /// </summary>
        protected internal TGIS_HelpEvent FOnHelp ;
        /// <summary>
        /// Set before the document is freed so that the public and protected Dispose paths release
        /// it only once, even when one path calls the other.
        /// </summary>
        internal bool IsReleased ;
        /// <summary>
        /// Only the public parameterless Dispose sets this. The protected Dispose(bool) path relies
        /// on IsReleased alone.
        /// </summary>
        protected internal bool Disposed_ ;
        #endregion

        #region constructors
        /// <summary>
        /// Sets the defaults that both public constructors share. The second constructor chains to
        /// this one before it attaches an owner.
        /// </summary>
        public TGIS_ControlPrintPreviewSimple()
        {
            Document            = new System.Drawing.Printing.PrintDocument( ) ;
            Viewer              = null ;
            Title               = LorlaRel.NDK.Units.GisResource.GIS_RS_PREVIEW_DLG ;
            // Maximized is the default window state, so the 640x480 size below matters only when
            // WindowState is changed to Normal.
            WindowStateValue    = System.Windows.Forms.FormWindowState.Maximized ;
            // With Manual as the default position, Preview centres the form on the primary
            // screen's working area and does not use WindowLeft or WindowTop.
            WindowPositionValue = System.Windows.Forms.FormStartPosition.Manual ;
            WindowLeftValue     = 0 ;
            WindowTopValue      = 0 ;
            WindowWidthValue    = 640 ;
            WindowHeightValue   = 480 ;
            IsReleased          = false ;
        }

        public TGIS_ControlPrintPreviewSimple(System.ComponentModel.Component AOwner) : this()
        {
            // All owner setup is delegated to TComponentHelper.Create. The field defaults are
            // assigned by the parameterless constructor, which runs first.
            Elrevia.Vcl.TComponentHelper.Create( this, AOwner );
        }
        #endregion

        static TGIS_ControlPrintPreviewSimple()
        {
            // This forces the class initializer of the LorlaRel.NDK.Units.GisControlPrintPreview
            // unit to run before this type is first used. Members such as the resource string read
            // in the constructor depend on that initialization.
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisControlPrintPreview).TypeHandle);
        }

        #region protected internal methods
        /// <summary>
        /// Changes the viewer reference and keeps free notifications paired, so this component is
        /// notified only by the viewer it currently holds.
        /// </summary>
        internal void SetViewer([System.Runtime.InteropServices.In] TGIS_Viewer _value)
        {
            // Assigning the same viewer again does nothing. Without this check the notification on
            // the current viewer would be removed and added again for no reason.
            if (!object.Equals(Viewer, _value))
            {
                // The old viewer's notification is removed before the reference is replaced. If
                // the order were reversed, the old viewer would still report its removal to this
                // component, and Notification would compare that viewer against the new reference.
                // Both the removal and the registration are skipped at design time and for a null
                // viewer.
                if (!DesignMode && Viewer != null)
                    Elrevia.Vcl.TComponentHelper.RemoveFreeNotification(Viewer, this);

                Viewer = _value;

                // A null value clears the viewer and registers nothing.
                if (!DesignMode && Viewer != null)
                    Elrevia.Vcl.TComponentHelper.FreeNotification(Viewer, this);
            }
        }
        #endregion

        #region public methods
        /// <summary>
        /// Both conditions must hold. Because &amp;&amp; short-circuits, the document's settings
        /// are not checked when no printer is installed.
        /// </summary>
        internal bool HasPrinter()
        {
            return System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count > 0
               && Document.PrinterSettings.IsValid == true;
        }

        /// <summary>
        /// Sets IsReleased first, then frees the document through GisDefs.FreeObject by reference.
        /// Document receives whatever that call leaves in the reference, converted back with "as",
        /// so any value that is not a PrintDocument becomes null.
        /// </summary>
        internal void ReleaseDocument()
        {
            IsReleased = true;

            object _obj = Document;
            LorlaRel.NDK.Units.GisDefs.FreeObject( ref _obj );
            Document = _obj as System.Drawing.Printing.PrintDocument;
        }

        /// <summary>
        /// Releases the document if that has not happened yet, then calls Component.Dispose, which
        /// goes on to Dispose(bool). IsReleased is already true at that point, so the override
        /// below does not release the document a second time. Calling this method again does
        /// nothing because Disposed_ is set.
        /// </summary>
        public virtual void Dispose()
        {
            if (!Disposed_)
            {
                if (!IsReleased)
                  ReleaseDocument();

                base .Dispose();
                
                Disposed_ = true;

            }
        }

        /// <summary>
        /// Reached through Component.Dispose or the container's dispose path. It releases the
        /// document only when the public Dispose has not already done so, then lets the base class
        /// finish.
        /// </summary>
        protected override void Dispose(bool _disposing)
        {
            if (!IsReleased)
              ReleaseDocument();

            base .Dispose(_disposing);
        }

        /// <summary>
        /// Creates a new preview form for each call, copies the stored settings onto it, and shows
        /// the shared document through it. The finally block detaches the help handler and frees
        /// the form even when showing it throws.
        /// </summary>
        public void Preview()
        {
            TGIS_ControlPrintPreviewFrm _rP = new TGIS_ControlPrintPreviewFrm( ) ;
            try
            {
                // initialize form
                _rP.Text = Title ;
                // The form receives the current viewer reference, which can be null if no viewer
                // has been assigned.
                _rP.GIS_Viewer = Viewer ;
                // Attaches the Help delegate chain as it stands when this line runs. Handlers
                // added to this component's Help event afterwards do not reach this form.
                _rP.Help += FOnHelp;
                _rP.Left = WindowLeftValue ;
                _rP.Top = WindowTopValue ;
                _rP.Width = WindowWidthValue ;
                _rP.Height = WindowHeightValue ;
                _rP.StartPosition = WindowPositionValue ;
                _rP.WindowState = WindowStateValue ;
                // In Manual mode the Location set here replaces the Left and Top assigned above.
                // For example, with a 1920x1040 working area and a 640x480 form, the form is
                // placed at ((1920-640)/2, (1040-480)/2) = (640, 280).
                if ( _rP.StartPosition == FormStartPosition.Manual ) {
                    _rP.Location = new Point( ( Screen
                                                  .PrimaryScreen
                                                  .WorkingArea.Width - _rP.Width ) / 2,
                                              ( Screen
                                                  .PrimaryScreen
                                                  .WorkingArea.Height - _rP.Height ) / 2 );
                }

                // The form shows this component's own document, so printer settings chosen earlier
                // through PrinterSetup apply to this preview.
                _rP.Preview( Document ) ;
            }
            finally
            {
                // Removes the same delegate chain that was added above, so the form holds no
                // reference to the handlers when it is freed.
                _rP.Help -= FOnHelp ;
                object _obj = _rP ;
               LorlaRel.NDK.Units.GisDefs.FreeObject( ref _obj ) ;
                _rP = _obj as TGIS_ControlPrintPreviewFrm ;
            }
        }

        /// <summary>
        /// Delegates directly to the assigned viewer, which must be set before this is called.
        /// Printing therefore does not go through Document or any settings chosen in PrinterSetup.
        /// </summary>
        public void Print()
        {
            GIS_Viewer.Print();
        }

        /// <summary>
        /// Opens a standard print dialog bound to the shared document, so the printer choices made
        /// there are stored in Document.PrinterSettings. The dialog's result is ignored, and the
        /// dialog is freed in the finally block.
        /// </summary>
        public void PrinterSetup()
        {
            PrintDialog _rP = new PrintDialog( ) ;
            try {
                _rP.Document = Document ;
                _rP.ShowDialog();
            }
            finally {
                object _obj = _rP ;
               LorlaRel.NDK.Units.GisDefs.FreeObject( ref _obj ) ;
                _rP = _obj as PrintDialog ;
            }
        }
        #endregion

        #region properties
        /// <summary>
        /// Hidden from the designer because it is computed: each read queries the installed
        /// printers and the document's settings again.
        /// </summary>
        [Browsable( false )]
        public bool IsPrinter
        {
            get {
                return HasPrinter( );
            }
        }

        /// <summary>
        /// The stored title, applied to the form's caption on the next Preview call.
        /// </summary>
        [Browsable( true )]
        public string Text
        {
            get {
                return Title ;
            }
            set {
                Title = value ;
            }
        }

        [Browsable( true )]
        public System.Windows.Forms.FormWindowState WindowState
        {
            get {
                return WindowStateValue ;
            }
            set {
                WindowStateValue = value ;
            }
        }

        [Browsable( true )]
        public System.Windows.Forms.FormStartPosition WindowPosition
        {
            get {
                return WindowPositionValue ;
            }
            set {
                WindowPositionValue = value ;
            }
        }

        [Browsable( true )]
        public int WindowLeft
        {
            get {
                return WindowLeftValue ;
            }
            set {
                WindowLeftValue = value ;
            }
        }

        [Browsable( true )]
        public int WindowTop
        {
            get {
                return WindowTopValue ;
            }
            set {
                WindowTopValue = value ;
            }
        }

        [Browsable( true )]
        public int WindowWidth
        {
            get {
                return WindowWidthValue ;
            }
            set {
                WindowWidthValue = value ;
            }
        }

        [Browsable( true )]
        public int WindowHeight
        {
            get {
                return WindowHeightValue ;
            }
            set {
                WindowHeightValue = value ;
            }
        }

        /// <summary>
        /// Assignments go through SetViewer so that free notifications stay paired with the viewer
        /// actually held.
        /// </summary>
        [Browsable( true )]
        public TGIS_Viewer GIS_Viewer
        {
            get {
                return Viewer ;
            }
            [param: System.Runtime.InteropServices.In]
            set {
                SetViewer( value ) ;
            }
        }
        #endregion

        #region Events
        /// <summary>
        /// Both accessors are marked Synchronized, so concurrent subscriptions are serialized on
        /// this instance. Combine and Remove always produce a new delegate instead of changing the
        /// existing one.
        /// </summary>
        public event LorlaRel.NDK.TGIS_HelpEvent Help
        {
            [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.Synchronized )]
            add { FOnHelp = System.Delegate.Combine( FOnHelp, (System.Delegate)( value ) ) as TGIS_HelpEvent; }
            [System.Runtime.CompilerServices.MethodImpl( System.Runtime.CompilerServices.MethodImplOptions.Synchronized )]
            remove { FOnHelp = System.Delegate.Remove( FOnHelp, (System.Delegate)( value ) ) as TGIS_HelpEvent; }
        }
        #endregion

        #region Interface implementations

        // Elrevia.Vcl.IDesignableComponent

        [return: Elrevia.Vcl.TComponentName]
        protected internal string GetName() => Elrevia.Vcl.TComponentHelper.GetName( this );

        [return: Elrevia.Vcl.TComponentName]
        public string get_Name() => GetName();

        protected internal virtual void SetName([System.Runtime.InteropServices.In]
                                                [Elrevia.Vcl.TComponentName]
                                                string NewName)
        {
            Elrevia.Vcl.TComponentHelper.SetName( this, NewName );
        }

        /// <summary>
        /// Explicit interface members forward to the protected virtual methods. An override in a
        /// subclass therefore also takes effect when the method is called through the interface.
        /// </summary>
        void Elrevia.Vcl.IDesignableComponent.  SetName(string NewName) => this.SetName(NewName);

        public void set_Name([System.Runtime.InteropServices.In]
                             [Elrevia.Vcl.TComponentName]
                             string NewName)
        {
            SetName( NewName );
        }

        public bool stored_Name() => Elrevia.Vcl.TComponentHelper.stored_Name( this );

        [return: Elrevia.Vcl.Variant]
        protected internal object GetTag() => Elrevia.Vcl.TComponentHelper.GetTag( this );

        [System.ComponentModel.Browsable( true )]
        [Elrevia.Vcl.Variant]
        public object Tag
        {
            [return: Elrevia.Vcl.Variant]
            get {
                return GetTag( );
            }
            [param: Elrevia.Vcl.Variant]
            set {
                SetTag( value ) ;
            }
        }

        protected internal void SetTag([Elrevia.Vcl.Variant]
                                       object Value)
        {
            Elrevia.Vcl.TComponentHelper.SetTag( this, Value );
        }

        protected internal void ChangeName([System.Runtime.InteropServices.In]
                                           [Elrevia.Vcl.TComponentName]
                                           string NewName)
        {
            Elrevia.Vcl.TComponentHelper.ChangeName( this, NewName );
        }

        /// <summary>
        /// Persistence of properties is left entirely to TComponentHelper.
        /// </summary>
        protected internal virtual void DefineProperties(Elrevia.Vcl.TFiler Filer)
        {
            Elrevia.Vcl.TComponentHelper.DefineProperties( this, Filer );
        }

        void Elrevia.Vcl.IPersistentComponent.  DefineProperties(Elrevia.Vcl.TFiler Filer) => this.DefineProperties(Filer);

        protected internal virtual void GetChildren(Elrevia.Vcl.TGetChildProc Proc,
                                                    System.ComponentModel.Component Root)
        {
            Elrevia.Vcl.TComponentHelper.GetChildren( this, Proc, Root );
        }

        void Elrevia.Vcl.IDesignableComponent.  GetChildren(Elrevia.Vcl.TGetChildProc Proc, System.ComponentModel.Component Root) => this.GetChildren(Proc, Root);

        protected internal virtual System.ComponentModel.Component GetChildOwner()
        {
            return Elrevia.Vcl.TComponentHelper.GetChildOwner( this );
        }

        System.ComponentModel.Component Elrevia.Vcl.IDesignableComponent.  GetChildOwner() => this.GetChildOwner();

        protected internal virtual System.ComponentModel.Component GetChildParent()
        {
            return Elrevia.Vcl.TComponentHelper.GetChildParent( this );
        }

        System.ComponentModel.Component Elrevia.Vcl.IDesignableComponent.  GetChildParent() => this.GetChildParent();

        protected internal virtual System.MarshalByRefObject GetOwner()
        {
            return Elrevia.Vcl.TComponentHelper.GetOwner( this );
        }

        System.MarshalByRefObject Elrevia.Vcl.IPersistentComponent.  GetOwner() => this.GetOwner();

        protected internal Elrevia.Vcl.TComponentSite GetSiteObject() => Elrevia.Vcl.TComponentHelper.GetSiteObject( this );

        protected internal void HandleDisposed(object Sender,
                                               System.EventArgs Args)
        {
            Elrevia.Vcl.TComponentHelper.HandleDisposed( this, Sender, Args );
        }

        protected internal virtual void Loaded()
        {
            Elrevia.Vcl.TComponentHelper.Loaded( this );
        }

        void Elrevia.Vcl.IDesignableComponent.  Loaded() => this.Loaded();

        /// <summary>
        /// The helper runs first, then the viewer reference is cleared when the viewer being
        /// removed is the one held. ReferenceEquals makes sure that only that exact instance clears
        /// it. This is the receiving side of the FreeNotification registered in SetViewer.
        /// </summary>
        protected internal virtual void Notification(System.ComponentModel.Component AComponent,
                                                     Elrevia.Vcl.TOperation Operation)
        {
            Elrevia.Vcl.TComponentHelper.Notification( this, AComponent, Operation );
            if ( Operation == Elrevia.Vcl.TOperation.opRemove && object.ReferenceEquals( AComponent, Viewer ) )
                Viewer = null ;
        }

        void Elrevia.Vcl.IDesignableComponent.  Notification(System.ComponentModel.Component AComponent, Elrevia.Vcl.TOperation Operation) => this.Notification(AComponent, Operation);

        protected internal virtual void PaletteCreated()
        {
            Elrevia.Vcl.TComponentHelper.PaletteCreated( this );
        }

        void Elrevia.Vcl.IDesignableComponent.  PaletteCreated() => this.PaletteCreated();

        protected internal virtual void ReadState(Elrevia.Vcl.TReader Reader)
        {
            Elrevia.Vcl.TComponentHelper.ReadState( this, Reader );
        }

        void Elrevia.Vcl.IDesignableComponent.  ReadState(Elrevia.Vcl.TReader Reader) => this.ReadState(Reader);

        protected internal void SetAncestor(bool Value) => Elrevia.Vcl.TComponentHelper.SetAncestor( this, Value );

        protected internal void SetDesigning(bool Value,
                                             [System.Runtime.InteropServices.DefaultParameterValue( true )]
                                             bool SetChildren)
        {
            Elrevia.Vcl.TComponentHelper.SetDesigning( this, Value, SetChildren );
        }

        protected internal void SetInline(bool Value) => Elrevia.Vcl.TComponentHelper.SetInline( this, Value );

        protected internal void SetDesignInstance(bool Value) => Elrevia.Vcl.TComponentHelper.SetDesignInstance( this, Value );

        protected internal virtual void SetChildOrder(System.ComponentModel.Component Child,
                                                      int Order)
        {
            Elrevia.Vcl.TComponentHelper.SetChildOrder( this, Child, Order );
        }

        void Elrevia.Vcl.IDesignableComponent.  SetChildOrder(System.ComponentModel.Component Child, int Order) => this.SetChildOrder(Child, Order);

        protected internal virtual void Updating()
        {
            Elrevia.Vcl.TComponentHelper.Updating( this );
        }

        void Elrevia.Vcl.IDesignableComponent.  Updating() => this.Updating();

        protected internal virtual void Updated()
        {
            Elrevia.Vcl.TComponentHelper.Updated( this );
        }

        void Elrevia.Vcl.IDesignableComponent.  Updated() => this.Updated();

        protected internal virtual void ValidateRename(System.ComponentModel.Component AComponent,
                                                       [System.Runtime.InteropServices.In]
                                                       string CurName,
                                                       [System.Runtime.InteropServices.In]
                                                       string NewName)
        {
            Elrevia.Vcl.TComponentHelper.ValidateRename( this, AComponent, CurName, NewName );
        }

        void Elrevia.Vcl.IDesignableComponent.  ValidateRename(System.ComponentModel.Component AComponent, string CurName, string NewName) => this.ValidateRename(AComponent, CurName, NewName);

        protected internal virtual void ValidateContainer(System.ComponentModel.Component AComponent)
        {
            Elrevia.Vcl.TComponentHelper.ValidateContainer( this, AComponent );
        }

        void Elrevia.Vcl.IDesignableComponent.  ValidateContainer(System.ComponentModel.Component AComponent) => this.ValidateContainer(AComponent);

        protected internal virtual void ValidateInsert(System.ComponentModel.Component AComponent)
        {
            Elrevia.Vcl.TComponentHelper.ValidateInsert( this, AComponent );
        }

        void Elrevia.Vcl.IDesignableComponent.  ValidateInsert(System.ComponentModel.Component AComponent) => this.ValidateInsert(AComponent);

        protected internal virtual void WriteState(Elrevia.Vcl.TWriter Writer)
        {
            Elrevia.Vcl.TComponentHelper.WriteState( this, Writer );
        }

        void Elrevia.Vcl.IDesignableComponent.  WriteState(Elrevia.Vcl.TWriter Writer) => this.WriteState(Writer);

        /// <summary>
        /// This method and the members after it pass this instance on to TComponentHelper and add
        /// no logic of their own.
        /// </summary>
        public void DestroyComponents()
        {
            Elrevia.Vcl.TComponentHelper.DestroyComponents( this );
        }

        public void Destroying()
        {
            Elrevia.Vcl.TComponentHelper.Destroying( this );
        }

        public virtual bool ExecuteAction(Elrevia.Vcl.TBasicAction Action) => Elrevia.Vcl.TComponentHelper.ExecuteAction( this, Action );

        public System.ComponentModel.Component FindComponent([System.Runtime.InteropServices.In] string AName) => Elrevia.Vcl.TComponentHelper.FindComponent( this, AName );

        public void FreeNotification(System.ComponentModel.Component AComponent)
        {
            Elrevia.Vcl.TComponentHelper.FreeNotification( this, AComponent );
        }

        public void RemoveFreeNotification(System.ComponentModel.Component AComponent)
        {
            Elrevia.Vcl.TComponentHelper.RemoveFreeNotification( this, AComponent );
        }

        public Elrevia.Vcl.TComponentEnumerator GetEnumerator() => Elrevia.Vcl.TComponentHelper.GetEnumerator( this );

        public virtual System.ComponentModel.Component GetParentComponent() => Elrevia.Vcl.TComponentHelper.GetParentComponent( this );

        public virtual string GetNamePath() => Elrevia.Vcl.TComponentHelper.GetNamePath( this );

        public virtual bool HasParent() => Elrevia.Vcl.TComponentHelper.HasParent( this );

        public void InsertComponent(System.ComponentModel.Component AComponent)
        {
            Elrevia.Vcl.TComponentHelper.InsertComponent( this, AComponent );
        }

        public void RemoveComponent(System.ComponentModel.Component AComponent)
        {
            Elrevia.Vcl.TComponentHelper.RemoveComponent( this, AComponent );
        }

        public virtual void SetParentComponent(System.ComponentModel.Component Value)
        {
            Elrevia.Vcl.TComponentHelper.SetParentComponent( this, Value );
        }

        public void SetSubComponent(bool IsSubComponent)
        {
            Elrevia.Vcl.TComponentHelper.SetSubComponent( this, IsSubComponent );
        }

        public virtual bool UpdateAction(Elrevia.Vcl.TBasicAction Action) => Elrevia.Vcl.TComponentHelper.UpdateAction( this, Action );

        public bool IsImplementorOf([System.Runtime.InteropServices.In]
                                    [Elrevia.Delphi.IInterface]
                                    object I)
        {
            return Elrevia.Vcl.TComponentHelper.IsImplementorOf( this, I );
        }

        public bool ReferenceInterface([System.Runtime.InteropServices.In]
                                       [Elrevia.Delphi.IInterface]
                                       object I,
                                       Elrevia.Vcl.TOperation Operation)
        {
            return Elrevia.Vcl.TComponentHelper.ReferenceInterface( this, I, Operation );
        }

        /// <summary>
        /// The static helpers act on the Instance argument, not on this object.
        /// </summary>
        public static void ChangeComponentName(System.ComponentModel.Component Instance, [System.Runtime.InteropServices.In] string NewName)
        {
            Elrevia.Vcl.TComponentHelper.ChangeComponentName( Instance, NewName );
        }

        public static void SetComponentParent(System.ComponentModel.Component Instance,
                                              System.ComponentModel.Component Parent)
        {
            Elrevia.Vcl.TComponentHelper.SetComponentParent( Instance, Parent );
        }

        // Elrevia.Vcl.IPersistentComponent

        protected internal virtual void AssignTo(System.MarshalByRefObject Dest) => Elrevia.Vcl.TPersistentHelper.AssignTo( this, Dest );

        void Elrevia.Vcl.IPersistentComponent.AssignTo(System.MarshalByRefObject Dest) => this.AssignTo(Dest);

        /// <summary>
        /// Assign and AssignTo are left to TPersistentHelper.
        /// </summary>
        public virtual void Assign(System.MarshalByRefObject Source) => Elrevia.Vcl.TPersistentHelper.Assign( this, Source );

        public virtual Elrevia.Vcl.IDesignerNotify GetRootDesigner() => Elrevia.Vcl.TPersistentHelper.GetRootDesigner( this );

        public void Free() => Elrevia.Delphi.TObjectHelper.Free( this );

        [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
        public Elrevia.Delphi.ClassRef ClassType() => Elrevia.Delphi.TObjectHelper.ClassType( this );

        /// <summary>
        /// Class-level queries take a ControlMetaclass in place of an instance and are answered by
        /// TObjectHelper.
        /// </summary>
        [Elrevia.Delphi.TMethod( Elrevia.Delphi.TMethodKind.ClassProcedure )]
        public static string ClassName(ControlMetaclass Self) => Elrevia.Delphi.TObjectHelper.ClassName( Self );

        [Elrevia.Delphi.TMethod( Elrevia.Delphi.TMethodKind.ClassProcedure )]
        public static bool ClassNameIs(ControlMetaclass Self,
                                       [System.Runtime.InteropServices.In]
                                       string Name)
        {
            return Elrevia.Delphi.TObjectHelper.ClassNameIs( Self, Name );
        }

        [Elrevia.Delphi.TMethod( Elrevia.Delphi.TMethodKind.ClassProcedure )]
        [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
        public static Elrevia.Delphi.ClassRef ClassParent(ControlMetaclass Self) => Elrevia.Delphi.TObjectHelper.ClassParent( Self );

        [Elrevia.Delphi.TMethod( Elrevia.Delphi.TMethodKind.ClassProcedure )]
        public static System.Type ClassInfo(ControlMetaclass Self) => Elrevia.Delphi.TObjectHelper.ClassInfo( Self );

        [Elrevia.Delphi.TMethod( Elrevia.Delphi.TMethodKind.ClassProcedure )]
        public static bool InheritsFrom(ControlMetaclass Self,Elrevia.Delphi.ClassRef AClass)
        {
            return Elrevia.Delphi.TObjectHelper.InheritsFrom( Self, AClass );
        }

        [Elrevia.Delphi.TMethod( Elrevia.Delphi.TMethodKind.ClassProcedure )]
        public static System.Reflection.MemberInfo MethodAddress(ControlMetaclass Self,
                                                                 [System.Runtime.InteropServices.In]
                                                                 string AName)
        {
            return Elrevia.Delphi.TObjectHelper.MethodAddress( Self, AName );
        }

        [Elrevia.Delphi.TMethod( Elrevia.Delphi.TMethodKind.ClassProcedure )]
        public static string MethodName(ControlMetaclass Self,
                                        System.Reflection.MemberInfo ACode)
        {
            return Elrevia.Delphi.TObjectHelper.MethodName( Self, ACode );
        }

        public object FieldAddress([System.Runtime.InteropServices.In] string AName) => Elrevia.Delphi.TObjectHelper.FieldAddress( this, AName );

        public void Dispatch(ref object Message) => Elrevia.Delphi.TObjectHelper.Dispatch( this, ref Message );

        #endregion

        #region ClassInformation

        /// <summary>
        /// Class reference for TGIS_ControlPrintPreviewSimple, used to create instances through
        /// CreateInstance without naming the type directly.
        /// </summary>
        [System.CLSCompliant(false)]
        [System.Runtime.InteropServices.ComVisible(false)]
        public class ControlMetaclass : Elrevia.Delphi.ClassRef
        {

            #region static fields
            /// <summary>
            /// Shared class reference, created once in the static constructor below.
            /// </summary>
            public static TGIS_ControlPrintPreviewSimple.ControlMetaclass Default ;
            #endregion

            #region constructor

            public
                ControlMetaclass( )
            {
                // Binds this class reference to the outer component type.
                FInstanceTypeHandle = typeof(TGIS_ControlPrintPreviewSimple).TypeHandle;
            }
            #endregion

            /// <summary>
            /// Creates Default first, then forces the outer type's static constructor to run. That
            /// in turn runs the unit initializer, so the resource strings the component reads are
            /// ready before any instance is created through this reference.
            /// </summary>
            static ControlMetaclass() {
                Default = new TGIS_ControlPrintPreviewSimple.ControlMetaclass( ) ;
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_ControlPrintPreviewSimple).TypeHandle);
            }

            /// <summary>
            /// The two CreateInstance overloads mirror the two public constructors. Both set the
            /// field defaults shown above.
            /// </summary>
            public virtual object CreateInstance() => new LorlaRel.NDK.TGIS_ControlPrintPreviewSimple();

            /// <summary>
            /// Registry updates are left to TComponentHelper, with this class reference passed
            /// along.
            /// </summary>
            protected internal virtual void UpdateRegistry(bool Register,
                                                           [System.Runtime.InteropServices.In]
                                                           string ClassID,
                                                           [System.Runtime.InteropServices.In]
                                                           string ProgID)
            {
                Elrevia.Vcl.TComponentHelper.UpdateRegistry( this, Register, ClassID, ProgID );
            }

            /// <summary>
            /// Uses the owner constructor, so the new instance is attached to AOwner through
            /// TComponentHelper.Create.
            /// </summary>
            public virtual object CreateInstance(System.ComponentModel.Component AOwner) => new LorlaRel.NDK.TGIS_ControlPrintPreviewSimple(AOwner);
        }
        #endregion
    }
}
