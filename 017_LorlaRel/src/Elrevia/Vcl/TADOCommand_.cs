/*
 * TADOCommand wraps a command object created from a class id in the constructor and exposes its
 * timeout, type, prepared flag, properties and state through properties that read and write that
 * object directly. A command gets its connection either from a TADOConnection component, which it
 * registers with so that a disconnect clears the binding, or from a connection string, and setting
 * one clears the other. Command text goes through SetCommandText and AssignCommandText, which may
 * parse parameters and refresh their metadata from the provider. Execute raises connection flag 2,
 * calls Initialize and then runs the command object. All lifecycle, naming, streaming and
 * class-reference members forward to TComponentHelper, TObjectHelper or TPersistentHelper.
 */
using cs = Elrevia.Delphi.cs;
using Properties = LorlaRel.Sys.Adox.Properties;
using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Data;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Resources;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Security.Permissions;
using System.Windows.Forms;
using System.Xml;
using Microsoft.Win32;
using Elrevia.Vcl;
using Elrevia.Vcl.Design;

namespace Elrevia.Vcl
{
    [
    Elrevia.Delphi.TUnitName( "Elrevia.Vcl.ADODB" ),
    System.ComponentModel.Design.Serialization.RootDesignerSerializer( "", "", false )
    ]
    public partial class TADOCommand :
            System.ComponentModel.Component,  System.IDisposable, IDesignableComponent, IPersistentComponent
    {

        #region Fields
        /// <summary>
        /// Created in the constructor and read by every getter and setter for timeout, type,
        /// prepared, properties and states, with no null check. Dispose sets it to null, so those
        /// members must not be used after Dispose.
        /// </summary>
        internal _Command FCommandObject;
        /// <summary>
        /// Set only through SetConnection, which registers this command as a client of the new
        /// connection and unregisters it from the old one. It is exclusive with FConnectionString:
        /// each setter clears the other source.
        /// </summary>
        internal TADOConnection FConnection;
        internal string FConnectionString;
        /// <summary>
        /// Holds the text exactly as the user assigned it. The command object may hold a different
        /// form, either parsed by ParseCommandParameters or quoted by Initialize.
        /// </summary>
        internal string FCommandText;
        /// <summary>
        /// Inserted into the formatted error that CheckCommandText raises when the text is empty.
        /// The constructor gives it a default value.
        /// </summary>
        internal string FCommandTextAlias;
        /// <summary>
        /// Passed as the component argument of the error that CheckCommandText raises. The
        /// constructor points it at this command.
        /// </summary>
        internal System.ComponentModel.Component FComponentRef;
        /// <summary>
        /// Read only in the three-argument Execute, where fRmrv89uD turns it into a number that is
        /// added to the command type to form the options argument.
        /// </summary>
        internal TExecuteOptions FExecuteOptions;
        internal TParameters FParameters;
        /// <summary>
        /// Execute holds flag 2 set while it runs, and ParseCommandParameters holds flag 4 set
        /// around the parameter refresh. SetConnectionFlag is the only way the flags are changed
        /// here.
        /// </summary>
        internal ConnectionFlagsHolder.ConnectionFlagMask FConnectionFlags;
        /// <summary>
        /// When true, assigning non-empty text to a cmdText command makes AssignCommandText parse
        /// it for parameters. The constructor sets it to true.
        /// </summary>
        internal bool FParamCheck;
        /// <summary>
        /// Stops Dispose from releasing the connection, the command object and the parameters a
        /// second time.
        /// </summary>
        protected internal bool Disposed_;
        #endregion Fields

        #region Storage 

		/// <summary>
		/// Class-reference object for TADOCommand. Create builds instances through a virtual
		/// method, so a subclass reference can make instances of its own type.
		/// </summary>
		[System.CLSCompliant( false )]
		[System.Runtime.InteropServices.ComVisible( false )]
		public class TADOCommandClass : Elrevia.Delphi.ClassRef 
		{
			/// <summary>
			/// Single shared reference, assigned by the static constructor before any static member
			/// is used.
			/// </summary>
			public static TADOCommand.TADOCommandClass Instance;
			
			/// <summary>
			/// Creates the shared Instance, then forces TADOCommand's own static constructor to
			/// run, so the ADODB unit is initialized before Create is first called.
			/// </summary>
			static TADOCommandClass() {
				Instance = new TADOCommand.TADOCommandClass();
				RuntimeHelpers.RunClassConstructor( typeof( TADOCommand ).TypeHandle );
			}
			
			public TADOCommandClass() 
			{
				// Records the type that this reference stands for. The TObjectHelper class methods
				// below take this object as Self.
				FInstanceTypeHandle = typeof( TADOCommand ).TypeHandle;
			}
			
			
			/// <summary>
			/// Returns the new command as object. The owner goes to the TADOCommand constructor and
			/// from there to TComponentHelper.Create.
			/// </summary>
			public virtual object Create(System.ComponentModel.Component AOwner)
			{
				object instance = new TADOCommand(AOwner);
				return instance;
            }

            /// <summary>
            /// Forwards the register or unregister request, with the class and program ids, to
            /// TComponentHelper.
            /// </summary>
            protected internal virtual void UpdateRegistry(System.Boolean Register, [System.Runtime.InteropServices.In] System.String ClassID, [System.Runtime.InteropServices.In] System.String ProgID) {
                TComponentHelper.UpdateRegistry(this, Register, ClassID, ProgID);
            }
		}
        #endregion

        #region Properties


        protected internal System.ComponentModel.Component ComponentRef
		{
			get { return FComponentRef; }
			set { FComponentRef = value; }
		} 
		
        /// <summary>
        /// Reads the command object's binding on every access. The value is null after
        /// ClearActiveConnection and until OpenConnection binds a connection again.
        /// </summary>
        protected internal _Connection ActiveConnection
		{
			get { _Connection result = GetActiveConnection(); return result; }
		} 
		
        protected internal string CommandTextAlias
		{
			get { string result = FCommandTextAlias; return result; }
			set { FCommandTextAlias = value; }
		} 
		
        #endregion Properties


        #region Methods

        /// <summary>
        /// Runs the ADODB unit's class constructor first, so its static members used here, such as
        /// UNvSCv9N5 and EmptyParam, are set up before any command exists.
        /// </summary>
        static TADOCommand()
        {
            RuntimeHelpers.RunClassConstructor( typeof( Elrevia.Vcl.Units.ADODB ).TypeHandle );
        }

        /// <summary>
        /// The order of steps matters here. The command object must exist before CommandType is
        /// assigned, because SetCommandType writes into it. FParameters must exist before any text
        /// assignment can parse into it.
        /// </summary>
        public TADOCommand(System.ComponentModel.Component AOwner) : base()
        {
            TComponentHelper.Create( this, AOwner );

            // The class id string is converted with cs.akt and passed to fEcIpbNi3. The result is
            // cast to _Command, so an object without that interface fails here with an invalid
            // cast.
            FCommandObject = (_Command)Elrevia.Vcl.Units.ADODB.fEcIpbNi3( new System.Guid( cs.akt("ewAwADAAMAAwADAANQAwADcALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA==") ) );
            FParameters = new TParameters(this, TParameter.ParameterFactory.Instance);
            FParamCheck = true;
            // Goes through SetCommandType, so the default is stored in the command object rather
            // than in a field.
            CommandType = TCommandType.cmdText;
            CommandTextAlias = cs.akt("QwBvAG0AbQBhAG4AZABUAGUAeAB0AA==");
            ComponentRef = this;
        }

		internal int GetCommandTimeout() {
			int result = CommandObject.CommandTimeout;
			return result;
		}

		internal TCommandType GetCommandType() {
			// SetCommandType indexes UNvSCv9N5 by the enum's ordinal. This getter passes the same
			// table and the stored value to UCvFAlMGk and casts the result through byte to
			// TCommandType.
			TCommandType result = ( TCommandType )(byte)Elrevia.Vcl.Units.ADODB.UCvFAlMGk(Elrevia.Vcl.Units.ADODB.UNvSCv9N5, CommandObject.CommandType );
			return result;
		}

		internal Elrevia.Delphi.WordBool GetPrepared() {
			Elrevia.Delphi.WordBool result = CommandObject.Prepared;
			return result;
		}

		internal Properties GetProperties() {
			Properties result = CommandObject.Properties;
			return result;
		}

		internal TObjectStates GetStates() {
			// The state is not cached: every call converts the command object's current State
			// through ZBW20hsWu.
			TObjectStates result = Elrevia.Vcl.Units.ADODB.ZBW20hsWu( CommandObject.State );
			return result;
		}

		internal void SetCommandTimeout([System.Runtime.InteropServices.In] int Value) {
			CommandObject.CommandTimeout = Value;
		}

		internal void SetCommandType([System.Runtime.InteropServices.In] TCommandType Value) {
			// Uses the enum's byte ordinal as the table index. For example, an ordinal of 1 writes
			// UNvSCv9N5[1] into the command object.
			CommandObject.CommandType = Elrevia.Vcl.Units.ADODB.UNvSCv9N5[( int )(byte)Value];
		}

        /// <summary>
        /// Does nothing when the value is unchanged, which includes both being null. Otherwise it
        /// empties the connection string, moves the client registration from the old connection to
        /// the new one, and drops the bound connection so the next OpenConnection binds again.
        /// </summary>
        internal void SetConnection([System.Runtime.InteropServices.In] TADOConnection Value)
        {
            if (!System.Object.Equals( Connection, Value )) {
                FConnectionString = "";
                if (FConnection != null)
                    FConnection.UnRegisterClient(this);
                FConnection = Value;
                if (FConnection != null)
                    FConnection.RegisterClient(this, new TConnectChangeEvent(ConnectionStateChange));
                ClearActiveConnection();
            }
        }

        /// <summary>
        /// Acts only when bdb reports a nonzero result for the current and new strings. Connection
        /// is set to null before the string is stored, because SetConnection empties
        /// FConnectionString and would otherwise wipe the new value.
        /// </summary>
        internal void SetConnectionString([System.Runtime.InteropServices.In] System.String Value) {
            if (Elrevia.Delphi.Units.System.bdb( ConnectionString, Value) != 0) {
                Connection = null;
                FConnectionString = Value;
                ClearActiveConnection();
            }
        }

        /// <summary>
        /// Keeps the same FParameters instance and calls Assign on it rather than replacing the
        /// reference, so the collection this command owns and later frees is unchanged.
        /// </summary>
        internal void SetParameters([System.Runtime.InteropServices.In] TParameters Value) {
            FParameters.Assign(Value);
        }

        internal void SetPrepared([System.Runtime.InteropServices.In] Elrevia.Delphi.WordBool Value) {
            CommandObject.Prepared = Value;
        }

		internal _Connection GetActiveConnection() {
			_Connection result = CommandObject.get_ActiveConnection();
			return result;
		}



        /// <summary>
        /// The frame holds Loading and Value so that ParseCommandParameters can take them by
        /// reference. Parsing happens only for cmdText, when bdb reports the text as differing from
        /// empty, and when ParamCheck is set. In every other case the text is written as is. For
        /// example, a cmdStoredProc text set at run time is written unchanged and the parameters
        /// are cleared.
        /// </summary>
        protected internal void AssignCommandText([System.Runtime.InteropServices.In] System.String Value, [System.Runtime.InteropServices.DefaultParameterValue( false )] System.Boolean Loading) {
            AssignCommandTextHolder.vu frame;
            frame.o7yn25EnX = Loading;
            frame.i2ObgHMb2 = Value;
            if (CommandType == TCommandType.cmdText && Elrevia.Delphi.Units.System.bdb( frame.i2ObgHMb2, "" ) != 0 && ParamCheck)
                ParseCommandParameters(ref frame, this);
            else {
                CommandObject.CommandText = frame.i2ObgHMb2;
                // While loading, parameters read from the stream are kept. Outside loading, they
                // are cleared because they may no longer match the new text.
                if (!frame.o7yn25EnX)
                    Parameters.Clear();
            }
        }

        /// <summary>
        /// Raises a database error formatted with CommandTextAlias when bdb reports CommandText as
        /// equal to empty. Initialize calls it first, so Execute fails early on a command with no
        /// text.
        /// </summary>
        protected internal void CheckCommandText() {
            if (Elrevia.Delphi.Units.System.bdb( CommandText, "" ) == 0)
                Elrevia.Vcl.Units.Db.DatabaseErrorFmt(Elrevia.Delphi.Units.System.bah( typeof( Elrevia.Vcl.Units.ADOConst ), cs.akt("") ), new System.Object[] { CommandTextAlias }, FComponentRef);
        }

        /// <summary>
        /// Drops the binding only. The TADOConnection component and the connection string are left
        /// as they are.
        /// </summary>
        protected internal void ClearActiveConnection() {
            CommandObject.set_ActiveConnection(null);
        }

        /// <summary>
        /// Returns true when this command or its owner is in the csLoading state. For example, a
        /// command with no owner that is not loading returns false, and one whose owner is loading
        /// returns true.
        /// </summary>
        protected internal System.Boolean ComponentLoading()
        {
            System.Boolean result;
            if ( (TComponentHelper.get_ComponentState( this ) & TComponentState.csLoading) == 0 && 
                    (TComponentHelper.get_Owner( this ) == null || 
                    (TComponentHelper.get_ComponentState( TComponentHelper.get_Owner( this ) ) & TComponentState.csLoading) == 0 ) ) 
                result = false;
            else 
                result = true;
            return result;
        }

        /// <summary>
        /// Callback registered in SetConnection. A disconnect clears the active connection, and a
        /// connect does nothing, because OpenConnection binds again on demand.
        /// </summary>
        protected internal void ConnectionStateChange(System.Object Sender, bool Connecting) {
            if (!Connecting)
                ClearActiveConnection();
        }

        /// <summary>
        /// Checks the text first, so an empty text raises before any quoting or parameter work.
        /// DoAppend controls both the quoting step and the call to AppendParameters.
        /// </summary>
        protected internal virtual void Initialize([System.Runtime.InteropServices.DefaultParameterValue( true )] bool DoAppend) {
            CheckCommandText();
            if (DoAppend) {
                System.String quotedText;
                switch (CommandType) {
                    case TCommandType.cmdTable:
                    case TCommandType.cmdStoredProc:
                        // Quoting applies only to table and stored-procedure commands whose text
                        // contains the first marker, by Pos reporting a positive position, and
                        // does not already start with '['. FCommandText[0] is reached only after
                        // CheckCommandText, which rejects empty text.
                        if (Elrevia.Delphi.Units.System.Pos( cs.akt("IAA="), FCommandText) > 0
                                && FCommandText[ 0 ] != '[' ) {
                            quotedText = FCommandText;
                            // If the second marker is present it is replaced. Otherwise a prefix
                            // is prepended. The third marker is then handled the same way, either
                            // replaced or a suffix appended.
                            if (Elrevia.Delphi.Units.System.Pos( cs.akt("LgA="), quotedText) > 0)
                                quotedText = Elrevia.Vcl.Units.SysUtils.StringReplace(quotedText, cs.akt("LgA="), cs.akt(""), 0);
                            else
                                quotedText = cs.akt("WwA=") + quotedText;
                            if (Elrevia.Delphi.Units.System.Pos( cs.akt("OwA="), quotedText) > 0)
                                quotedText = Elrevia.Vcl.Units.SysUtils.StringReplace(quotedText, cs.akt("OwA="), cs.akt("XQA7AA=="), 0);
                            else
                                quotedText = quotedText + cs.akt("XQA=");
                            // Only the command object receives the quoted form. FCommandText keeps
                            // the user's text, so repeated calls start again from the unquoted
                            // value.
                            CommandObject.CommandText = quotedText;
                        }
                        break;
                }
                // Runs for every command type whenever DoAppend is true, including cmdText
                // commands that skip the quoting step.
                this.Parameters.AppendParameters();
            }
        }

        /// <summary>
        /// Does nothing when a connection is already bound. A connection string takes precedence
        /// over the component. The component must pass CheckActive before its ConnectionObject is
        /// bound. With neither source set, a database error is raised.
        /// </summary>
        protected internal virtual void OpenConnection() {
            if (CommandObject.get_ActiveConnection() == null) {
                if (Elrevia.Delphi.Units.System.bdb( ConnectionString, "" ) != 0)
                    CommandObject._set_ActiveConnection(OleVariantHelper.op_Implicit( FConnectionString ));
                else if (FConnection != null) {
                    FConnection.CheckActive();
                    CommandObject.set_ActiveConnection(FConnection.ConnectionObject);
                } else
                    Elrevia.Vcl.Units.Db.DatabaseError(Elrevia.Delphi.Units.System.bah( typeof( Elrevia.Vcl.Units.ADOConst ), cs.akt("")), null);
            }
        }

        /// <summary>
        /// The raw value is stored before AssignCommandText runs, so the CommandText getter always
        /// returns what was assigned, even when the command object holds parsed text.
        /// </summary>
        protected internal virtual void SetCommandText([System.Runtime.InteropServices.In] System.String Value) {
            FCommandText = Value;
            AssignCommandText(Value, ComponentLoading());
        }

        /// <summary>
        /// Parses into a temporary collection, carries existing parameter values over with
        /// AssignValues, and writes the parsed text to the command object. At run time, with a
        /// connection source, it refreshes the parameters from the provider and copies their
        /// metadata onto the parsed ones. Finally it assigns the parsed parameters back to the
        /// command. The temporary collection is freed in the finally block on every path.
        /// </summary>
        private static void ParseCommandParameters([System.Runtime.InteropServices.In] ref AssignCommandTextHolder.vu frame, [System.Runtime.InteropServices.In] TADOCommand ACommand) {
            TParameters parsedParams = new TParameters(ACommand, TParameter.ParameterFactory.Instance);
            try {
				System.Int32 st;
                System.String parsedText = parsedParams.ParseSQL(frame.i2ObgHMb2, true);
                parsedParams.AssignValues(ACommand.Parameters);
                ACommand.CommandObject.CommandText = parsedText;
                // The refresh is skipped while loading and when there is neither a connection
                // component nor a connection string, because the provider cannot be asked for
                // parameters then.
                if (!frame.o7yn25EnX && (ACommand.Connection != null || Elrevia.Delphi.Units.System.bdb( ACommand.ConnectionString, "" ) != 0)) {
                    try {
                        ACommand.SetConnectionFlag(4, true);
                        try {
                            ACommand.Parameters.InternalRefresh();
                            // Metadata is copied by position, and only when the counts match. For
                            // example, two parsed parameters against three refreshed ones keep
                            // their own metadata but are still assigned below.
                            if (ACommand.Parameters.Count == parsedParams.Count) {
                                System.Int32 first = 0;
                                // The bound is set to Count-1 and then raised by one, so the loop
                                // runs for i from 0 to Count-1. The outer check skips the loop
                                // when Count is 0.
                                st = (parsedParams.Count - 1);
                                int i = first;
                                if (i <= st) {
                                    st += 1;
                                    do {
                                        parsedParams.get_Items( i ).DataType = ACommand.Parameters.get_Items( i ).DataType;
                                        parsedParams.get_Items( i ).Size = ACommand.Parameters.get_Items( i ).Size;
                                        parsedParams.get_Items( i ).NumericScale = ACommand.Parameters.get_Items( i ).NumericScale;
                                        parsedParams.get_Items( i ).Precision = ACommand.Parameters.get_Items( i ).Precision;
                                        parsedParams.get_Items( i ).Direction = ACommand.Parameters.get_Items( i ).Direction;
                                        parsedParams.get_Items( i ).Attributes = ACommand.Parameters.get_Items( i ).Attributes;
                                        i++;
                                    } while (i!= st);
                                }
                            }
                        } finally {
                            // Flag 4 is cleared in a finally block, so it does not stay set when
                            // InternalRefresh or the copying throws.
                            ACommand.SetConnectionFlag(4, false);
                        }
                    } catch (System.Exception E) {
						// Unwraps a RuntimeWrappedException to reach the object that was actually
						// thrown. Any exception from the refresh ends here and is not rethrown, so
						// processing continues to the assignment below.
						System.Object exceptObject = E is System.Runtime.CompilerServices
                            .RuntimeWrappedException ? ((System.Runtime.CompilerServices
							                             .RuntimeWrappedException)E).WrappedException : E;
                        Elrevia.Delphi.Units.System.baf = exceptObject;
                        Elrevia.Delphi.Units.System.baf = null;
                    }
                    // When parsing found no parameters, the collection left by InternalRefresh is
                    // kept instead of being overwritten with an empty one.
                    if (parsedParams.Count > 0)
                        ACommand.Parameters.Assign(parsedParams);
                }
            } finally {
                parsedParams.Free();
            }
        }
        
        #endregion Methods


		#region IDispose interface 

		/// <summary>
		/// The Disposed_ guard makes a second call do nothing. Setting Connection to null
		/// unregisters this command from its connection component. The parameters are passed to
		/// FreeAndNil through an object local, and the result is cast back to the field.
		/// </summary>
		public virtual void Dispose() 
		{
            if (!Disposed_) {
                base.Dispose( );
                Connection = null;
                FCommandObject = null;
                System.Object fs = FParameters;
                Elrevia.Vcl.Units.SysUtils.FreeAndNil(ref fs);
                FParameters = fs as TParameters;
                Disposed_ = true;
            } 
		}
		#endregion IDispose interface 

		#region Elrevia.Vcl.TObjectHelper Implementation
        /// <summary>
        /// Forwards to TObjectHelper, as do the class-reference and dispatch methods that follow.
        /// </summary>
        public void Free() {
            Elrevia.Delphi.TObjectHelper.Free( this );
        }

        [return: Elrevia.Delphi.TAliasType( typeof( Elrevia.Delphi.ClassRef ) )]
        public Elrevia.Delphi.ClassRef ClassType() {
            return Elrevia.Delphi.TObjectHelper.ClassType( this );
        }

        /// <summary>
        /// The static class methods take the class-reference object as Self, so they can be called
        /// without an instance.
        /// </summary>
        [Elrevia.Delphi.TMethodAttribute( 4u )]
        public static System.String ClassName(TADOCommand.TADOCommandClass Self) {
            return Elrevia.Delphi.TObjectHelper.ClassName( Self );
        }

        [Elrevia.Delphi.TMethodAttribute( 4u )]
        public static bool ClassNameIs(TADOCommand.TADOCommandClass Self, [System.Runtime.InteropServices.In] System.String Name) {
            return Elrevia.Delphi.TObjectHelper.ClassNameIs( Self, Name );
        }

        [Elrevia.Delphi.TMethodAttribute( 4u )]
        [return: Elrevia.Delphi.TAliasType( typeof( Elrevia.Delphi.ClassRef ) )]
        public static Elrevia.Delphi.ClassRef ClassParent(TADOCommand.TADOCommandClass Self) {
            return Elrevia.Delphi.TObjectHelper.ClassParent( Self );
        }

        [Elrevia.Delphi.TMethodAttribute( 4u )]
        public static System.Type ClassInfo(TADOCommand.TADOCommandClass Self) {
            return Elrevia.Delphi.TObjectHelper.ClassInfo( Self );
        }

        [Elrevia.Delphi.TMethodAttribute( 4u )]
        public static bool InheritsFrom(TADOCommand.TADOCommandClass Self, Elrevia.Delphi.ClassRef AClass) {
            return Elrevia.Delphi.TObjectHelper.InheritsFrom( Self, AClass );
        }

        [Elrevia.Delphi.TMethodAttribute( 4u )]
        public static System.Reflection.MemberInfo MethodAddress(TADOCommand.TADOCommandClass Self, [System.Runtime.InteropServices.In] System.String AName) {
            return Elrevia.Delphi.TObjectHelper.MethodAddress( Self, AName );
        }

        [Elrevia.Delphi.TMethodAttribute( 4u )]
        public static System.String MethodName(TADOCommand.TADOCommandClass Self, System.Reflection.MemberInfo ACode) {
            return Elrevia.Delphi.TObjectHelper.MethodName( Self, ACode );
        }

        public object FieldAddress([System.Runtime.InteropServices.In] System.String AName) {
            return Elrevia.Delphi.TObjectHelper.FieldAddress( this, AName );
        }

        public void Dispatch(ref object Message) {
            Elrevia.Delphi.TObjectHelper.Dispatch( this, ref Message );
        }
		#endregion Elrevia.Vcl.TObjectHelper

		#region Elrevia.Vcl.TPersistentHelper Implementation
        #region Assign
        /// <summary>
        /// Copies the connection component when the source has one, and otherwise the connection
        /// string. Because each setter clears the other, only one source is carried over.
        /// CommandType is assigned before CommandText so that the text assignment decides about
        /// parsing with the copied type. A source of any other type goes to TPersistentHelper.
        /// </summary>
        public virtual void Assign(System.MarshalByRefObject Source) {
            if (Source is TADOCommand) {
                TADOCommand SourceCommand = Source as TADOCommand;
                if (SourceCommand.Connection != null)
                    Connection = SourceCommand.Connection;
                else
                    ConnectionString = SourceCommand.ConnectionString;
                CommandTimeout = SourceCommand.CommandTimeout;
                CommandType = SourceCommand.CommandType;
                CommandText = SourceCommand.CommandText;
                Prepared = SourceCommand.Prepared;
                Parameters = SourceCommand.Parameters;
            } else
                TPersistentHelper.Assign( this, Source );
		}
		#endregion Assign

        #region AssignTo
        /// <summary>
        /// Forwards to TPersistentHelper. The explicit interface method below calls this virtual
        /// method, so overrides are honoured through the interface as well.
        /// </summary>
        protected internal virtual void AssignTo(System.MarshalByRefObject Dest) {
            TPersistentHelper.AssignTo( this, Dest );
        }

        void IPersistentComponent.AssignTo(System.MarshalByRefObject Dest) {
            AssignTo( Dest );
        }
        #endregion AssignTo

        public virtual IDesignerNotify GetRootDesigner() {
            return TPersistentHelper.GetRootDesigner( this );
        }

		#endregion Elrevia.Vcl.TPersistentHelper


		
		#region TADOCommand Implementation 
		#region Methods 
        /// <summary>
        /// Forwards to the command object without checking whether a command is running.
        /// </summary>
        public void Cancel() {
            CommandObject.Cancel();
        }

        public _Recordset Execute() {
            // Passes EmptyParam so that the provider uses the parameters already set on the
            // command.
            _Recordset result = Execute( Elrevia.Vcl.Units.ADODB.EmptyParam );
            return result;
        }

        public _Recordset Execute([OleVariant] System.Object Parameters) {
            _Recordset result;
            System.Int32 recordsAffected = 0;
            // The affected-records count is collected but discarded. Callers that need it use the
            // three-argument overload.
            result = this.Execute(ref recordsAffected, ref Parameters);
            return result;
        }

        /// <summary>
        /// Flag 2 stays set for the whole call and is cleared in the finally block even when
        /// Initialize or Execute throws. The options argument is the command object's numeric type
        /// plus fRmrv89uD of ExecuteOptions. The variant returned for the affected count is
        /// converted to an int through OleVariantHelper.
        /// </summary>
        public _Recordset Execute(ref System.Int32 RecordsAffected, [System.Runtime.InteropServices.In] [OleVariant] ref System.Object Parameters) {
            _Recordset result;
            SetConnectionFlag(2, true);
            try {
                Initialize(true);
                System.Object affected;
                result = CommandObject.Execute(out affected, ref Parameters, ( int )CommandObject.CommandType + Elrevia.Vcl.Units.ADODB.fRmrv89uD( FExecuteOptions ));
                RecordsAffected = OleVariantHelper.op_Implicit( affected );
            } finally {
                SetConnectionFlag(2, false);
            }
            return result;
        }
		#endregion Methods 
		#region Properties 
        /// <summary>
        /// Hidden from the property browser. Returns the wrapped object itself, so changes made
        /// through it bypass this class's setters and the parameter parsing.
        /// </summary>
        [System.ComponentModel.Browsable( false )]
        public _Command CommandObject{
			get { _Command result = FCommandObject; return result; } 
		} 
		
        [System.ComponentModel.Browsable( false )]
        public Properties Properties{
			get { Properties result = GetProperties(); return result; } 
		} 
		
        [System.ComponentModel.Browsable( false )]
        public TObjectStates States{
			get { TObjectStates result = GetStates(); return result; } 
		} 
		
        [System.ComponentModel.Browsable( true )]
        public string CommandText{
			get { string result = FCommandText; return result; } 
			set { SetCommandText( value ); } 
		} 
		
        [System.ComponentModel.DefaultValue( 30 )]
        [System.ComponentModel.Browsable( true )]
		public int CommandTimeout{
			get { int result = GetCommandTimeout(); return result; } 
			set { SetCommandTimeout( value ); } 
		} 
		
        [System.ComponentModel.Browsable( true )]
        [System.ComponentModel.DefaultValue( (short)1 )]
        public TCommandType CommandType
		{
			get { TCommandType result = GetCommandType(); return result; } 
			set { SetCommandType( value ); } 
		} 
		
        [System.ComponentModel.Browsable( true )]
        public TADOConnection Connection{
			get { TADOConnection result = FConnection; return result; } 
			set { SetConnection( value ); } 
		} 
		
        [System.ComponentModel.Browsable( true )]
        public string ConnectionString{
			get { string result = FConnectionString; return result; } 
			set { SetConnectionString( value ); } 
		} 
		
        [System.ComponentModel.Browsable( true )]
        [System.ComponentModel.DefaultValue( (short)0 )]
        public TExecuteOptions ExecuteOptions{
			get { return FExecuteOptions; } 
			set { FExecuteOptions = value; } 
		} 
		
        [System.ComponentModel.Browsable( true )]
        [System.ComponentModel.DefaultValue( (short)0 )]
        public Elrevia.Delphi.WordBool Prepared{
			get { Elrevia.Delphi.WordBool result = GetPrepared(); return result; } 
			set { SetPrepared( value ); } 
		} 
		
        [System.ComponentModel.Browsable( true )]
        public TParameters Parameters{
			get { TParameters result = FParameters; return result; } 
			set { SetParameters( value ); } 
		} 
		
        [System.ComponentModel.DefaultValue( (short)(-1) )]
        [System.ComponentModel.Browsable( true )]
        public bool ParamCheck {
            get { bool result = FParamCheck; return result; }
            set { FParamCheck = value; }
        }
		#endregion Properties 
		#endregion TADOCommand 



        #region TComponent Helper Implementation

        #region GetName 
        [return: TComponentName]
        protected internal string GetName() {
            return TComponentHelper.GetName( this );
        }


        [System.Runtime.CompilerServices.SpecialName]
        [return: TComponentName]
        public string get_Name() {
            string result = GetName();
            return result;
        }



        protected internal virtual void SetName([System.Runtime.InteropServices.In] [TComponentName] System.String NewName) {
            TComponentHelper.SetName( this, NewName );
		}

        void IDesignableComponent.SetName(System.String NewName) {
            SetName( NewName );
		}


        [System.Runtime.CompilerServices.SpecialName]
        public void set_Name([System.Runtime.InteropServices.In] [TComponentName] System.String NewName){
			SetName( NewName );
		}
        #endregion Name 

        /// <summary>
        /// Tells the streaming system whether Name is written, as decided by TComponentHelper.
        /// </summary>
        public System.Boolean stored_Name() {
            return TComponentHelper.stored_Name( this );
        }


        #region Tag 
        [return: Variant]
        protected internal object GetTag() {
            return TComponentHelper.GetTag( this );
        }

        [System.ComponentModel.Browsable( true )]
        [Variant]
        public object Tag{
            [return: Variant]
            get {
                object result = GetTag();
                return result;
            }
            [param: Variant]
            set {
                SetTag( value );
            }
        }

        protected internal void SetTag([Variant] object Value) {
            TComponentHelper.SetTag( this, Value );
		}
        #endregion Tag 

        /// <summary>
        /// Unlike SetName, this goes to TComponentHelper.ChangeName directly.
        /// </summary>
        protected internal void ChangeName([System.Runtime.InteropServices.In] [TComponentName] System.String NewName) {
            TComponentHelper.ChangeName( this, NewName );
		}


        #region DefineProperties 
        /// <summary>
        /// Each virtual hook from here on forwards to TComponentHelper. Its explicit interface twin
        /// calls the virtual method, so a subclass override is reached through IPersistentComponent
        /// or IDesignableComponent as well.
        /// </summary>
        protected internal virtual void DefineProperties(TFiler Filer) {
            TComponentHelper.DefineProperties( this, Filer );
		}

        void IPersistentComponent.DefineProperties(TFiler Filer) {
            DefineProperties( Filer );
        }
        #endregion DefineProperties 


        #region GetChildren 
        protected internal virtual void GetChildren(TGetChildProc Proc, System.ComponentModel.Component Root) {
            TComponentHelper.GetChildren( this, Proc, Root );
		}

        void IDesignableComponent.GetChildren(TGetChildProc Proc, System.ComponentModel.Component Root) {
            GetChildren( Proc, Root );
        }
        #endregion GetChildren 


        #region GetChildOwner 
        protected internal virtual System.ComponentModel.Component GetChildOwner() {
            return TComponentHelper.GetChildOwner( this );
        }

        System.ComponentModel.Component IDesignableComponent.GetChildOwner() {
            return GetChildOwner();
        }
        #endregion GetChildOwner 


        #region GetChildParent 
        protected internal virtual System.ComponentModel.Component GetChildParent() {
            return TComponentHelper.GetChildParent( this );
        }

        System.ComponentModel.Component IDesignableComponent.GetChildParent() {
            return GetChildParent();
        }
        #endregion GetChildParent 


        #region GetOwner 
        protected internal virtual System.MarshalByRefObject GetOwner() {
            return TComponentHelper.GetOwner( this );
        }

        System.MarshalByRefObject IPersistentComponent.GetOwner() {
            return GetOwner();
        }
        #endregion GetOwner 

        protected internal TComponentSite GetSiteObject() {
            return TComponentHelper.GetSiteObject( this );
        }

        /// <summary>
        /// Event handler signature, forwarded together with the sender and arguments to
        /// TComponentHelper.
        /// </summary>
        protected internal void HandleDisposed(System.Object Sender, System.EventArgs Args) {
            TComponentHelper.HandleDisposed( this, Sender, Args );
		}


        #region Loaded 
        /// <summary>
        /// Forwarded to TComponentHelper. Nothing here re-applies CommandText after streaming, so
        /// parameters read while loading are kept as AssignCommandText left them.
        /// </summary>
        protected internal virtual void Loaded() {
            TComponentHelper.Loaded( this );
		}

        void IDesignableComponent.Loaded() {
            Loaded();
        }
        #endregion Loaded 


        #region Notification 
        protected internal virtual void Notification(System.ComponentModel.Component AComponent, TOperation Operation) {
            TComponentHelper.Notification( this, AComponent, Operation );
		}

        void IDesignableComponent.Notification(System.ComponentModel.Component AComponent, TOperation Operation) {
            Notification( AComponent, Operation );
        }
        #endregion Notification 


        #region PaletteCreated 
        protected internal virtual void PaletteCreated() {
            TComponentHelper.PaletteCreated( this );
		}

        void IDesignableComponent.PaletteCreated() {
            PaletteCreated();
        }
        #endregion PaletteCreated 


        #region ReadState 
        /// <summary>
        /// Streaming reads go through TComponentHelper. CommandText set during this phase sees
        /// ComponentLoading as true, so parameters are neither refreshed nor cleared.
        /// </summary>
        protected internal virtual void ReadState(TReader Reader) {
            TComponentHelper.ReadState( this, Reader );
		}

        void IDesignableComponent.ReadState(TReader Reader) {
            ReadState( Reader );
        }
        #endregion ReadState 

        protected internal void SetAncestor(System.Boolean Value) {
            TComponentHelper.SetAncestor( this, Value );
		}

        /// <summary>
        /// SetChildren defaults to true, and TComponentHelper applies the flag to this component
        /// together with that option.
        /// </summary>
        protected internal void SetDesigning(System.Boolean Value, [System.Runtime.InteropServices.DefaultParameterValue( true )] System.Boolean SetChildren) {
            TComponentHelper.SetDesigning( this, Value, SetChildren );
		}

        protected internal void SetInline(System.Boolean Value) {
            TComponentHelper.SetInline( this, Value );
		}

        protected internal void SetDesignInstance(System.Boolean Value) {
            TComponentHelper.SetDesignInstance( this, Value );
		}


        #region SetChildOrder 
        protected internal virtual void SetChildOrder(System.ComponentModel.Component Child, System.Int32 Order) {
            TComponentHelper.SetChildOrder( this, Child, Order );
		}

        void IDesignableComponent.SetChildOrder(System.ComponentModel.Component Child, System.Int32 Order) {
            SetChildOrder( Child, Order );
        }
        #endregion SetChildOrder 


        #region Updating 
        protected internal virtual void Updating() {
            TComponentHelper.Updating( this );
		}

        void IDesignableComponent.Updating() {
            Updating();
        }
        #endregion Updating 


        #region Updated 
        protected internal virtual void Updated() {
            TComponentHelper.Updated( this );
		}

        void IDesignableComponent.Updated() {
            Updated();
        }
        #endregion Updated 


        #region ValidateRename 
        protected internal virtual void ValidateRename(System.ComponentModel.Component AComponent, [System.Runtime.InteropServices.In] System.String CurName, [System.Runtime.InteropServices.In] System.String NewName) {
            TComponentHelper.ValidateRename( this, AComponent, CurName, NewName );
		}

        void IDesignableComponent.ValidateRename(System.ComponentModel.Component AComponent, System.String CurName, System.String NewName) {
            ValidateRename( AComponent, CurName, NewName );
        }
        #endregion ValidateRename 


        #region ValidateContainer 
        protected internal virtual void ValidateContainer(System.ComponentModel.Component AComponent) {
            TComponentHelper.ValidateContainer( this, AComponent );
		}

        void IDesignableComponent.ValidateContainer(System.ComponentModel.Component AComponent) {
            ValidateContainer( AComponent );
        }
        #endregion ValidateContainer 


        #region ValidateInsert 
        protected internal virtual void ValidateInsert(System.ComponentModel.Component AComponent) {
            TComponentHelper.ValidateInsert( this, AComponent );
		}

        void IDesignableComponent.ValidateInsert(System.ComponentModel.Component AComponent) {
            ValidateInsert( AComponent );
        }
        #endregion ValidateInsert 


        #region WriteState 
        /// <summary>
        /// Streaming writes are handled entirely by TComponentHelper.
        /// </summary>
        protected internal virtual void WriteState(TWriter Writer) {
            TComponentHelper.WriteState( this, Writer );
		}

        void IDesignableComponent.WriteState(TWriter Writer) {
            WriteState( Writer );
        }
        #endregion WriteState 


        #region Class methods

        /// <summary>
        /// The owned-component methods that follow all forward to TComponentHelper with this
        /// command as the owner.
        /// </summary>
        public void DestroyComponents() {
            TComponentHelper.DestroyComponents( this );
        }

        public void Destroying() {
            TComponentHelper.Destroying( this );
        }

        public virtual bool ExecuteAction(TBasicAction Action) {
            return TComponentHelper.ExecuteAction( this, Action );
        }

        public System.ComponentModel.Component FindComponent([System.Runtime.InteropServices.In] System.String AName) {
            return TComponentHelper.FindComponent( this, AName );
        }

        public void FreeNotification(System.ComponentModel.Component AComponent) {
            TComponentHelper.FreeNotification( this, AComponent );
        }

        public void RemoveFreeNotification(System.ComponentModel.Component AComponent) {
            TComponentHelper.RemoveFreeNotification( this, AComponent );
        }

        /// <summary>
        /// The enumerator comes from TComponentHelper, so it lists whatever components that helper
        /// records as owned by this command.
        /// </summary>
        public TComponentEnumerator GetEnumerator() {
            return TComponentHelper.GetEnumerator( this );
        }

        public virtual System.ComponentModel.Component GetParentComponent() {
            return TComponentHelper.GetParentComponent( this );
        }

        public virtual System.String GetNamePath() {
            return TComponentHelper.GetNamePath( this );
        }

        public virtual bool HasParent() {
            return TComponentHelper.HasParent( this );
        }

        public void InsertComponent(System.ComponentModel.Component AComponent) {
            TComponentHelper.InsertComponent( this, AComponent );
        }

        public void RemoveComponent(System.ComponentModel.Component AComponent) {
            TComponentHelper.RemoveComponent( this, AComponent );
        }

        public virtual void SetParentComponent(System.ComponentModel.Component Value) {
            TComponentHelper.SetParentComponent( this, Value );
        }

        public void SetSubComponent(System.Boolean IsSubComponent) {
            TComponentHelper.SetSubComponent( this, IsSubComponent );
        }

        public virtual bool UpdateAction(TBasicAction Action) {
            return TComponentHelper.UpdateAction( this, Action );
        }

        public bool IsImplementorOf([System.Runtime.InteropServices.In] [Elrevia.Delphi.IInterface] System.Object I) {
            return TComponentHelper.IsImplementorOf( this, I );
        }

        public bool ReferenceInterface([System.Runtime.InteropServices.In] [Elrevia.Delphi.IInterface] System.Object I, TOperation Operation) {
            return TComponentHelper.ReferenceInterface( this, I, Operation );
        }

        /// <summary>
        /// Static helpers that act on any component passed in, not on this command.
        /// </summary>
        public static void ChangeComponentName(System.ComponentModel.Component Instance, [System.Runtime.InteropServices.In] System.String NewName) {
            TComponentHelper.ChangeComponentName( Instance, NewName );
        }

        public static void SetComponentParent(System.ComponentModel.Component Instance, System.ComponentModel.Component Parent) {
            TComponentHelper.SetComponentParent( Instance, Parent );
        }


		#endregion Class methods

        #endregion TComponent Helper Implementation

    }
}
