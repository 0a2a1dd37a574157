/*
 * Runs a TThread's work: Run checks Terminated, calls the overridable Initialize hook and then
 * Worker.Execute, and always finishes with the termination steps. Exceptions from Initialize or
 * Execute are not rethrown; they are stored on the worker in jKTT7bPDn. The termination steps
 * signal completion and may free the worker, so in that case nothing may use Worker after Run
 * returns. The nested meta class creates runners bound to a given TThread.
 */
namespace Threads
{
    /// <summary>
    /// Helper class.
    /// </summary>
    internal class ThreadRunner
    {
        /// <summary>
        /// Thread object driven by Run; set only by the constructor, and possibly freed by Run
        /// itself.
        /// </summary>
        public global::Elrevia.Vcl.TThread Worker;

        public ThreadRunner(global::Elrevia.Vcl.TThread AThread)
        {
            Worker = AThread;
        }

        static ThreadRunner()
        {
            // Forces the Classes unit's static constructor to run before ThreadRunner is first
            // used.
            global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(global::Elrevia.Vcl.Units.Classes).TypeHandle);
        }

        /// <summary>
        /// Thread entry point.
        /// </summary>
        public void Run()
        {
            bool Requesttermination;
            try
            {
                // A worker already marked Terminated skips Initialize and Execute but still goes
                // through the finally block.
                if (!Worker.Terminated)
                {
                    try
                    {
                        // Initialize shares this try block with Execute, so an exception in it
                        // skips Execute and is stored like an Execute failure.
                        Initialize();
                        Worker.Execute();
                    }
                    catch (global::System.Exception Exc)
                    {
                        // baf holds the exception only while it is copied to jKTT7bPDn and is then
                        // cleared, and the exception does not propagate out of Run.
                        global::Elrevia.Delphi.Units.System.baf = Exc;
                        global::System.Exception TempExcept = Exc;
                        Worker.jKTT7bPDn = TempExcept;
                        global::Elrevia.Delphi.Units.System.baf = null;
                    }
                }
            }
            finally
            {
                // The flag is read before DoTerminate and the later steps, so its value at this
                // point decides whether the worker is freed at the end.
                Requesttermination = Worker.wyPNoM6WW;
                Worker.DoTerminate();
                // Set after DoTerminate and before SignalSyncEvent, so it is already true when
                // SignalSyncEvent is called.
                Worker.ZuWLKRihq = true;
                global::Elrevia.Vcl.Units.Classes.SignalSyncEvent();
                // Freeing comes last because every earlier step still reads or writes Worker;
                // afterwards Worker refers to a freed object.
                if (Requesttermination)
                {
                    Worker.Free();
                }
            }
        }

        /// <summary>
        /// Called before Execute.
        /// </summary>
        public virtual void Initialize()
        {

        }

        /// <summary>
        /// Delegates release of the runner to TObjectHelper.Free.
        /// </summary>
        public void Free()
        {
            global::Elrevia.Delphi.TObjectHelper.Free(this);
        }

        [return: global::Elrevia.Delphi.TAliasTypeAttribute(typeof(global::Elrevia.Delphi.ClassRef))]
        public global::Elrevia.Delphi.ClassRef ClassType()
        {
            return global::Elrevia.Delphi.TObjectHelper.ClassType(this);
        }

        [global::Elrevia.Delphi.TMethodAttribute(4)]
        public static string ClassName(global::Threads.ThreadRunner.ThreadRunnerMeta b)
        {
            return global::Elrevia.Delphi.TObjectHelper.ClassName(b);
        }

        /// <summary>
        /// Return true if class name complies with parameter.
        /// </summary>
        [global::Elrevia.Delphi.TMethodAttribute(4)]
        public static bool ClassNameIs(global::Threads.ThreadRunner.ThreadRunnerMeta b, [global::System.Runtime.InteropServices.InAttribute()] string c)
        {
            return global::Elrevia.Delphi.TObjectHelper.ClassNameIs(b, c);
        }

        /// <summary>
        /// Returns parent class.
        /// </summary>
        [global::Elrevia.Delphi.TMethodAttribute(4)]
        [return: global::Elrevia.Delphi.TAliasTypeAttribute(typeof(global::Elrevia.Delphi.ClassRef))]
        public static global::Elrevia.Delphi.ClassRef ClassParent(global::Threads.ThreadRunner.ThreadRunnerMeta b)
        {
            return global::Elrevia.Delphi.TObjectHelper.ClassParent(b);
        }

        /// <summary>
        /// Returns RTTI information about class.
        /// </summary>
        [global::Elrevia.Delphi.TMethodAttribute(4)]
        public static global::System.Type ClassInfo(global::Threads.ThreadRunner.ThreadRunnerMeta b)
        {
            return global::Elrevia.Delphi.TObjectHelper.ClassInfo(b);
        }

        /// <summary>
        /// Check class inheritance.
        /// </summary>
        [global::Elrevia.Delphi.TMethodAttribute(4)]
        public static bool InheritsFrom(global::Threads.ThreadRunner.ThreadRunnerMeta b, global::Elrevia.Delphi.ClassRef c)
        {
            return global::Elrevia.Delphi.TObjectHelper.InheritsFrom(b, c);
        }

        /// <summary>
        /// Return given method address in VMT table.
        /// </summary>
        [global::Elrevia.Delphi.TMethodAttribute(4)]
        public static global::System.Reflection.MemberInfo MethodAddress(global::Threads.ThreadRunner.ThreadRunnerMeta b, [global::System.Runtime.InteropServices.InAttribute()] string c)
        {
            return global::Elrevia.Delphi.TObjectHelper.MethodAddress(b, c);
        }

        [global::Elrevia.Delphi.TMethodAttribute(4)]
        public static string MethodName(global::Threads.ThreadRunner.ThreadRunnerMeta b, global::System.Reflection.MemberInfo c)
        {
            return global::Elrevia.Delphi.TObjectHelper.MethodName(b, c);
        }

        /// <summary>
        /// Return given field address in current class (read and write).
        /// </summary>
        public object FieldAddress([global::System.Runtime.InteropServices.InAttribute()] string b)
        {
            return global::Elrevia.Delphi.TObjectHelper.FieldAddress(this, b);
        }

        public void Dispatch(ref object b)
        {
            global::Elrevia.Delphi.TObjectHelper.Dispatch(this, ref b);
        }

        /// <summary>
        /// Class reference for ThreadRunner; its static constructor creates Instance and then
        /// forces ThreadRunner's static constructor.
        /// </summary>
        [global::System.Runtime.InteropServices.ComVisible(false)]
        [global::System.CLSCompliant(false)]
        public class ThreadRunnerMeta : global::Elrevia.Delphi.ClassRef
        {
            public static global::Threads.ThreadRunner.ThreadRunnerMeta Instance;

            public ThreadRunnerMeta()
            {
                FInstanceTypeHandle = typeof(global::Threads.ThreadRunner).TypeHandle;
            }

            static ThreadRunnerMeta()
            {
                Instance = new global::Threads.ThreadRunner.ThreadRunnerMeta();
                global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(global::Threads.ThreadRunner).TypeHandle);
            }

            /// <summary>
            /// Create instance of class.
            /// </summary>
            public virtual object CreateInstance(global::Elrevia.Vcl.TThread b)
            {
                // Unlike the other meta classes here, CreateInstance needs a TThread, which it
                // passes to the constructor to become Worker.
                object result = new global::Threads.ThreadRunner(b);
                return result;
            }
        }
    }
}
