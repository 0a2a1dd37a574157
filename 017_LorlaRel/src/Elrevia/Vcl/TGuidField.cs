/*
 * TGuidField stores a Guid as text in a string field with Size 38 and data type ftGuid. AsGuid
 * reads through GetAsGuid, which parses the text from GetAsString, and writes through SetAsGuid,
 * which formats the Guid and passes it to SetAsString. The nested TGuidFieldClass keeps a
 * singleton Instance, rejects any size but 38 in CheckTypeSize and builds new fields through akz.
 * The class constructor runs the Db unit's static constructor, if it has not run yet, before the
 * field type is used.
 */
namespace Elrevia.Vcl
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using Elrevia.Delphi.Units;
    using System.Data.Common;
    using Elrevia.Vcl.Units;
    using Elrevia.Delphi;
    

    [TUnitNameAttribute("Elrevia.Vcl.Db")]
    public class TGuidField : TStringField
    {
        public TGuidField (global::System.ComponentModel.Component AOwner) : 
                base(AOwner)
        {
            this.Size = 38;
            SetDataType(TFieldType.ftGuid);
        }     // TGuidField.Create 
        
        static TGuidField()
        {
            RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Db).TypeHandle);
        }
        
        #region Nested type: TGuidFieldClass

        [ComVisibleAttribute(false)]
        [CLSCompliant(false)]
        public class TGuidFieldClass : Elrevia.Vcl.TStringField.qo
        {
            public static TGuidField.TGuidFieldClass Instance;
    
            // Methods
            static TGuidFieldClass()
            {
                Elrevia.Vcl.TGuidField.TGuidFieldClass.Instance = new Elrevia.Vcl.TGuidField.TGuidFieldClass();
                RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.TGuidField).TypeHandle);
            }
    
            public TGuidFieldClass ()
            {
                FInstanceTypeHandle = typeof(Elrevia.Vcl.TGuidField).TypeHandle;
                FClassParent = Elrevia.Vcl.TStringField.qo.ccl;
            }
            
            protected internal override void CheckTypeSize (int Value)
            {
                // Any size but 38 raises an error through DatabaseError, with a message obtained
                // from bah; a size of 38 returns without doing anything.
                if (Value != 38) Elrevia.Vcl.Units.Db.DatabaseError(Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.DBConsts),cs.akt("")), (object) null);
            }     // CheckTypeSize 
            
            public override object akz (global::System.ComponentModel.Component AOwner)
            {
                return (object) new Elrevia.Vcl.TGuidField(AOwner);
            }     // akz 
        }
        #endregion
    
        // Methods
        protected internal Guid GetAsGuid ()
        {
            Guid b;
            string c = GetAsString();
            // A nonzero result from bdb sends the stored text to new Guid(string), which throws
            // FormatException if the text is not a valid Guid; otherwise the Guid is built from
            // the fixed text returned by cs.akt.
            if (Elrevia.Delphi.Units.System.bdb(c, "") != 0) b = new Guid(c); else b = new Guid(cs.akt("MAAwADAAMAAwADAAMAAwAC0AMAAwADAAMAAtADAAMAAwADAALQAwADAAMAAwAC0AMAAwADAAMAAwADAAMAAwADAAMAAwADAA"));
            return b;
        }     // GetAsGuid 
        
        protected internal override int GetDefaultWidth ()
        {
            int b = 38;
            return b;
        }     // GetDefaultWidth 
        
        protected internal void SetAsGuid ([In]Guid Value)
        {
            Guid b = Value;
            // Guid.ToString() uses the "D" format, 36 characters with hyphens and no braces, which
            // fits the 38-character field and parses back in GetAsGuid.
            string c = b.ToString();
            SetAsString(c);
        }     // SetAsGuid 
        
        [Browsable(false)]
        public Guid AsGuid
        {
          get
          {
            Guid b = GetAsGuid();
            return b;
          }
          [param: In] set
          {
            SetAsGuid(value);
          }
        }
    }
}
