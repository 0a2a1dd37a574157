namespace LorlaRel.NDK
{
    using System.ComponentModel;
    using System;
    using Elrevia.Delphi;
    using LorlaRel.NDK.Units;
    using System.Windows.Forms;
    
    /// <summary>
    /// Control for TGIS_TextBox presentation.
    /// </summary>
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisControlVarious")]
    [ToolboxItem(false)]
    public class TGIS_TextBox
    : TextBox
    {
    
        #region .ctor
    
            static TGIS_TextBox()
            {
                // Running the GisControlVarious type initializer first makes sure that unit's
                // initialization has happened before any TGIS_TextBox member is used.
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisControlVarious).TypeHandle);
            }
    
            /// <summary>
            /// Constructor.
            /// </summary>
            public TGIS_TextBox(
                ) : base()
            {
            }
    
        #endregion 
    
        #region Methods
    
            /// <summary>
            /// Occurs when a key is pressed while the control has focus.
            /// </summary>
            /// <param name="_e">Event arguments.</param>
            public void KeyDownEx(
                KeyEventArgs _e
                )
            {
                // OnKeyDown is protected, so this public wrapper is the only way for outside code
                // to run the KeyDown handlers. It raises the event with the given arguments and
                // sends no key message to the control.
                OnKeyDown(_e) ;
            }
    
        #endregion 
    
        #region MetaClass
    
            /// <summary>
            /// Class type for TGIS_TextBox class.
            /// </summary>
            [System.Runtime.InteropServices.ComVisible(false)]
            [System.CLSCompliant(false)]
            public class MetaClass
            : Elrevia.Delphi.ClassRef
            {
                /// <summary>
                /// Instance object.
                /// </summary>
                public static TGIS_TextBox.MetaClass Instance = new TGIS_TextBox.MetaClass();
                /// <summary>
                /// Create new instance of a type.
                /// </summary>
                /// <returns>Instance.</returns>
                public virtual object CreateInstance(
                    )  
                {
                    // Each call builds a new box through the parameterless constructor.
                    Object result = new TGIS_TextBox() ;
                    return result;
                }
                /// Constructor.
                public MetaClass(
                )
                {
                    FInstanceTypeHandle = typeof(TGIS_TextBox).TypeHandle;
                }
                static MetaClass(
                )
                {
                    // Forces TGIS_TextBox's own type initializer, and through it
                    // GisControlVarious, to run before the metaclass is used, even if no text box
                    // has been created yet.
                    System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_TextBox).TypeHandle);
                }
            }
    
        #endregion
    }
}
