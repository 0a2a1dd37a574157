/*
 * Declares small data records and several classes, each class paired with a nested class-reference
 * type. The records have no methods and enforce nothing between their fields. Each class has a
 * static constructor that forces another type's static constructor to run first, and each
 * class-reference type builds its Default instance and then forces its owner's static constructor.
 * The Free, GetClass, class-name, parent, method and field lookups and Dispatch all hand the
 * instance or class reference to TObjectHelper. WorkerThread adds a ManualResetEvent that
 * Initialize sets once it has stored the current native thread id.
 */
namespace App.Counting {
    using System;
    using System.Runtime.InteropServices;
    using Elrevia.Vcl;

    /// <summary>
    /// Auto layout lets the runtime order the fields as it likes, so this record and the other
    /// auto-layout records here are for managed use only and cannot be marshaled to unmanaged code.
    /// </summary>
    [StructLayout(LayoutKind.Auto)]
    internal struct CounterRecord {
      /// <summary>
      /// Unsigned 32-bit, so the value can be 0 through 4294967295 and never negative.
      /// </summary>
      public System.UInt32 Value;
    }
}

namespace App.Naming {
    using System;
    using System.Runtime.InteropServices;
    using Elrevia.Vcl;

    [StructLayout(LayoutKind.Auto)]
    internal struct NameRecord {
      /// <summary>
      /// A new record starts with Text set to null, not an empty string.
      /// </summary>
      public string Text;
    }
}

namespace App.Querying {
    using System;
    using System.Runtime.InteropServices;
    using Elrevia.Vcl;

    [StructLayout(LayoutKind.Auto)]
    internal struct QueryRecord {
      public LorlaRel.NDK.TGIS_SqlQuery Query;
      /// <summary>
      /// The filter is stored beside the query but never applied to it by anything in these
      /// records, and it starts as null.
      /// </summary>
      public string Filter;
    }
}

namespace App.Shapes {
    using System;
    using System.Runtime.InteropServices;
    using Elrevia.Vcl;

    [StructLayout(LayoutKind.Auto)]
    internal struct ShapeRecord {
      /// <summary>
      /// Shape and extent sit side by side, and the record does nothing to keep the extent in step
      /// with the shape.
      /// </summary>
      public LorlaRel.NDK.TGIS_Shape Shape;
      public LorlaRel.NDK.TGIS_Extent Extent;
    }
}

namespace App.VariantObjects {
    using System;
    using System.Runtime;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using Elrevia.Delphi;
    using LorlaRel.NDK.Units;
    using Elrevia.Vcl;

    /// <summary>
    /// Holds one arbitrary value in a class instance so it can be passed and shared by reference.
    /// </summary>
    internal class VariantHolder {
      /// <summary>
      /// Public and writable, so any holder of the instance can replace the value after
      /// construction.
      /// </summary>
      public object Value;
      
      public VariantHolder([In] [Elrevia.Vcl.Variant] object _value) : base() {
        Value = _value;
      }

      /// <summary>
      /// RunClassConstructor runs the GisDefs type initializer at most once, so its static state
      /// exists before any VariantHolder member is used.
      /// </summary>
      static VariantHolder() {
        RuntimeHelpers.RunClassConstructor(typeof(GisDefs).TypeHandle);
      }

      /// <summary>
      /// Release goes through TObjectHelper and not through the class itself.
      /// </summary>
      public void Free() {
        Elrevia.Delphi.TObjectHelper.Free(this);
      }

      /// <summary>
      /// Returns the class reference that TObjectHelper finds for this instance.
      /// </summary>
      [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
      public Elrevia.Delphi.ClassRef GetClass() {
        return Elrevia.Delphi.TObjectHelper.ClassType(this);
      }

      /// <summary>
      /// Static methods have no implicit class reference, so each of these class-level helpers
      /// takes it explicitly; callers can pass VariantHolderClass.Default.
      /// </summary>
      [Elrevia.Delphi.TMethod(Elrevia.Delphi.TMethodKind.mkClassFunction)]
      public static string GetClassName(VariantHolderClass classRef) {
        return Elrevia.Delphi.TObjectHelper.ClassName(classRef);
      }

      [Elrevia.Delphi.TMethod(Elrevia.Delphi.TMethodKind.mkClassFunction)]
      public static bool ClassNameIs(VariantHolderClass classRef, [In] string name) {
        return Elrevia.Delphi.TObjectHelper.ClassNameIs(classRef, name);
      }

      [Elrevia.Delphi.TMethod(Elrevia.Delphi.TMethodKind.mkClassFunction)]
      [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
      public static Elrevia.Delphi.ClassRef GetParent(VariantHolderClass classRef) {
        return Elrevia.Delphi.TObjectHelper.ClassParent(classRef);
      }

      [Elrevia.Delphi.TMethod(Elrevia.Delphi.TMethodKind.mkClassFunction)]
      public static System.Type GetClassInfo(VariantHolderClass classRef) {
        return Elrevia.Delphi.TObjectHelper.ClassInfo(classRef);
      }

      [Elrevia.Delphi.TMethod(Elrevia.Delphi.TMethodKind.mkClassFunction)]
      public static bool InheritsFrom(VariantHolderClass classRef, Elrevia.Delphi.ClassRef parent) {
        return Elrevia.Delphi.TObjectHelper.InheritsFrom(classRef, parent);
      }

      [Elrevia.Delphi.TMethod(Elrevia.Delphi.TMethodKind.mkClassFunction)]
      public static System.Reflection.MemberInfo GetMethodAddress(VariantHolderClass classRef, [In] string name) {
        return Elrevia.Delphi.TObjectHelper.MethodAddress(classRef, name);
      }

      [Elrevia.Delphi.TMethod(Elrevia.Delphi.TMethodKind.mkClassFunction)]
      public static string GetMethodName(VariantHolderClass classRef, System.Reflection.MemberInfo method) {
        return Elrevia.Delphi.TObjectHelper.MethodName(classRef, method);
      }

      /// <summary>
      /// The field is looked up by name on this instance, and the result comes back as a plain
      /// object.
      /// </summary>
      public object GetFieldAddress([In] string name) {
        return Elrevia.Delphi.TObjectHelper.FieldAddress(this, name);
      }

      /// <summary>
      /// Dispatches a message to a special method.
      /// </summary>
      /// <param name="message">
      /// Message record identifying a message.
      /// </param>
      public void Dispatch(ref object message) {
        // Passing message by ref lets TObjectHelper replace the message object, and the caller
        // sees that change.
        Elrevia.Delphi.TObjectHelper.Dispatch(this, ref message);
      }

      /// <summary>
      /// A class-reference object that stands for VariantHolder, so code can hold the type as a
      /// value and call Create on it.
      /// </summary>
      [System.CLSCompliant(false)]
      [System.Runtime.InteropServices.ComVisible(false)]
      public class VariantHolderClass : Elrevia.Delphi.ClassRef {
        /// <summary>
        /// Shared instance, assigned once in the static constructor below.
        /// </summary>
        public static VariantHolderClass Default;
        public VariantHolderClass() {
          // Records which concrete type this class reference stands for.
          FInstanceTypeHandle = typeof(VariantHolder).TypeHandle;
        }

        /// <summary>
        /// Default is assigned before VariantHolder's static constructor is forced, and that in
        /// turn forces GisDefs, so first use of this metaclass readies all three.
        /// </summary>
        static VariantHolderClass() {
          Default = new VariantHolderClass();
          RuntimeHelpers.RunClassConstructor(typeof(VariantHolder).TypeHandle);
        }

        /// <summary>
        /// Virtual so a derived class reference could build a derived holder; the result is typed
        /// object and callers must cast it.
        /// </summary>
        public virtual object Create([In] [Elrevia.Vcl.Variant] object value) {
          object instance = new VariantHolder(value);
          return instance;
        }
      }
    }
}

namespace App.Indexing {
    using System;
    using System.Runtime.InteropServices;
    using Elrevia.Vcl;

    [StructLayout(LayoutKind.Auto)]
    internal struct IndexPair {
      /// <summary>
      /// No check ties Start to End, so End may be less than Start.
      /// </summary>
      public Int32 Start;
      public Int32 End;
    }
}

namespace App.Labels2 {
    using System;
    using Elrevia.Delphi;
    using System.Runtime.InteropServices;
    using Elrevia.Vcl;

    [StructLayout(LayoutKind.Auto)]
    internal struct LabelRecord {
      /// <summary>
      /// Uses the String alias, the same type as string elsewhere in this file.
      /// </summary>
      public String Caption;
    };
}

namespace App.TextWrapping {
    using System;
    using System.Runtime.InteropServices;
    using Elrevia.Vcl;
    using Elrevia.Delphi;

    [StructLayout(LayoutKind.Auto)]
    internal struct TextRecord {
      /// <summary>
      /// The record holds one Text value and offers no members of its own.
      /// </summary>
      public Elrevia.Delphi.Text Text;
    }
}

namespace App.Reporting {
    using System;
    using System.Runtime.InteropServices;
    using Elrevia.Vcl;

    [StructLayout(LayoutKind.Auto)]
    internal struct ReportRecord {
      /// <summary>
      /// Eight independent fields; a new record has zero pages, a Scale of 0.0 and null strings,
      /// and nothing checks Page against PageCount.
      /// </summary>
      public int Page;
      public int PageCount;
      public string Title;
      public string Author;
      public double Scale;
      public int Level;
      public string Notes;
      public string Footer;
    }
}

namespace App.Binding {
    using System;
    using System.ComponentModel;
    using System.Runtime;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using Elrevia.Delphi;
    using Elrevia.Vcl;
    using Elrevia.Vcl.Units;

    /// <summary>
    /// A property binding whose only change from its base is how a new value is written to the
    /// target.
    /// </summary>
    internal class BindingProxy : PropertyPaths.PropertyBinding {
      /// <summary>
      /// Forces the Classes type initializer before any BindingProxy member runs.
      /// </summary>
      static BindingProxy() {
        RuntimeHelpers.RunClassConstructor(typeof(Classes).TypeHandle);
      }

      /// <summary>
      /// All five arguments go to the base binding unchanged, and nothing is stored here.
      /// </summary>
      public BindingProxy(System.MarshalByRefObject Instance, System.ComponentModel.Component InstanceRoot, System.Reflection.MemberInfo PropInfo, [In] string RootName, [In] string Name) : base(Instance, InstanceRoot, PropInfo, RootName, Name) {}

      public override void SetProperty(object value) {
        // The write goes through TypInfo.SetObjectProp on the Target and Member held by the base
        // binding, passing true as its final argument.
        TypInfo.SetObjectProp(this.Target, this.Member, value, true);
      }

      [System.CLSCompliant(false)]
      [System.Runtime.InteropServices.ComVisible(false)]
      public class BindingProxyClass : PropertyPaths.PropertyBinding.PropertyBindingClass {
        public static BindingProxyClass Default;
        public BindingProxyClass() {
          FInstanceTypeHandle = typeof(BindingProxy).TypeHandle;
          // Without this, parent lookups on this class reference would not lead to the base
          // binding's metaclass.
          FClassParent = PropertyPaths.PropertyBinding.PropertyBindingClass.Shared;
        }

        /// <summary>
        /// Default is created before BindingProxy's static constructor is forced, which in turn
        /// forces Classes.
        /// </summary>
        static BindingProxyClass() {
          Default = new BindingProxyClass();
          RuntimeHelpers.RunClassConstructor(typeof(BindingProxy).TypeHandle);
        }

        /// <summary>
        /// Forwards the five constructor arguments as they are and returns the proxy typed as
        /// object.
        /// </summary>
        public virtual object CreateInstance(System.MarshalByRefObject instance, System.ComponentModel.Component instanceRoot, System.Reflection.MemberInfo propInfo, [In] string rootName, [In] string name) {
          object proxy = new BindingProxy(instance, instanceRoot, propInfo, rootName, name);
          return proxy;
        }
      }
    }
}

namespace App.Exceptions {
    using System;
    using System.ComponentModel;
    using System.Runtime;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using Elrevia.Delphi;
    using Elrevia.Vcl;
    using Elrevia.Vcl.Units;

    internal partial class AppException : System.Exception {
      /// <summary>
      /// Internal, so code in the same assembly can set it directly, skipping the property below.
      /// </summary>
      internal int helpContext;

      /// <summary>
      /// Forces the WinUtils type initializer before any AppException member is used.
      /// </summary>
      static AppException() {
        RuntimeHelpers.RunClassConstructor(typeof(WinUtils).TypeHandle);
      }

      public AppException() : base() {}

      /// <summary>
      /// Passes the message unchanged to System.Exception.
      /// </summary>
      public AppException(string message) : base(message) {}

      public AppException(string message, Exception innerException) : base(message, innerException) {}

      [HRESULT]
      [System.ComponentModel.Browsable(false)]
      public int HelpContext {
        [return: HRESULT]
        get {
          int result = this.helpContext;
          return result;
        }
        [param: HRESULT]
        set { {
            this.helpContext = value;
          }
        }
      }

      [Elrevia.Delphi.TMethod(Elrevia.Delphi.TMethodKind.mkClassFunction)]
      public static Exception CreateFmt(ExceptionClass exceptionClass, [In] string format, [In] params object[] args) {
        return ExceptionHelper.CreateFmt(exceptionClass, format, args);
      }

      [Elrevia.Delphi.TMethod(Elrevia.Delphi.TMethodKind.mkClassFunction)]
      public static Exception CreateHelp(ExceptionClass exceptionClass, [In] string message, int helpContext) {
        return ExceptionHelper.CreateHelp(exceptionClass, message, helpContext);
      }

      [Elrevia.Delphi.TMethod(Elrevia.Delphi.TMethodKind.mkClassFunction)]
      public static Exception CreateFmtHelp(ExceptionClass exceptionClass, [In] string format, [In] object[] args, int helpContext) {
        return ExceptionHelper.CreateFmtHelp(exceptionClass, format, args, helpContext);
      }

      [Elrevia.Delphi.TMethod(Elrevia.Delphi.TMethodKind.mkClassFunction)]
      public static Exception CreateRes(ExceptionClass exceptionClass, [In] string resource) {
        return ExceptionHelper.CreateRes(exceptionClass, resource);
      }

      [Elrevia.Delphi.TMethod(Elrevia.Delphi.TMethodKind.mkClassFunction)]
      public static Exception CreateResFmt(ExceptionClass exceptionClass, [In] string resource, [In] params object[] args) {
        return ExceptionHelper.CreateResFmt(exceptionClass, resource, args);
      }

      public void Free() {
        Elrevia.Delphi.TObjectHelper.Free(this);
      }

      [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
      public Elrevia.Delphi.ClassRef GetClass() {
        return Elrevia.Delphi.TObjectHelper.ClassType(this);
      }

      [Elrevia.Delphi.TMethod(Elrevia.Delphi.TMethodKind.mkClassFunction)]
      public static string GetClassName(ExceptionClass classRef) {
        return Elrevia.Delphi.TObjectHelper.ClassName(classRef);
      }

      [Elrevia.Delphi.TMethod(Elrevia.Delphi.TMethodKind.mkClassFunction)]
      public static bool ClassNameIs(ExceptionClass classRef, [In] string name) {
        return Elrevia.Delphi.TObjectHelper.ClassNameIs(classRef, name);
      }

      [Elrevia.Delphi.TMethod(Elrevia.Delphi.TMethodKind.mkClassFunction)]
      [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
      public static Elrevia.Delphi.ClassRef GetParent(ExceptionClass classRef) {
        return Elrevia.Delphi.TObjectHelper.ClassParent(classRef);
      }

      [Elrevia.Delphi.TMethod(Elrevia.Delphi.TMethodKind.mkClassFunction)]
      public static System.Type GetClassInfo(ExceptionClass classRef) {
        return Elrevia.Delphi.TObjectHelper.ClassInfo(classRef);
      }

      [Elrevia.Delphi.TMethod(Elrevia.Delphi.TMethodKind.mkClassFunction)]
      public static bool InheritsFrom(ExceptionClass classRef, Elrevia.Delphi.ClassRef parent) {
        return Elrevia.Delphi.TObjectHelper.InheritsFrom(classRef, parent);
      }

      [Elrevia.Delphi.TMethod(Elrevia.Delphi.TMethodKind.mkClassFunction)]
      public static System.Reflection.MemberInfo GetMethodAddress(ExceptionClass classRef, [In] string name) {
        return Elrevia.Delphi.TObjectHelper.MethodAddress(classRef, name);
      }

      [Elrevia.Delphi.TMethod(Elrevia.Delphi.TMethodKind.mkClassFunction)]
      public static string GetMethodName(ExceptionClass classRef, System.Reflection.MemberInfo method) {
        return Elrevia.Delphi.TObjectHelper.MethodName(classRef, method);
      }

      /// <summary>
      /// Looks a field of this exception up by name and returns it as object.
      /// </summary>
      public object GetFieldAddress([In] string name) {
        return Elrevia.Delphi.TObjectHelper.FieldAddress(this, name);
      }

      /// <summary>
      /// Dispatches a message to a special method.
      /// </summary>
      /// <param name="message">
      /// Message record identifying a message.
      /// </param>
      public void Dispatch(ref object message) {
        // The ref lets TObjectHelper hand a replaced message object back to the caller.
        Elrevia.Delphi.TObjectHelper.Dispatch(this, ref message);
      }
      
      /// <summary>
      /// Class reference standing for AppException, through which exceptions can be created without
      /// naming the concrete type.
      /// </summary>
      [System.CLSCompliant(false)]
      [System.Runtime.InteropServices.ComVisible(false)]
      public class ExceptionClass : Elrevia.Delphi.ClassRef {
        /// <summary>
        /// Shared instance, set once by the static constructor below.
        /// </summary>
        public static AppException.ExceptionClass Default;
        public ExceptionClass() {
          FInstanceTypeHandle = typeof(AppException).TypeHandle;
        }

        /// <summary>
        /// Default is assigned before AppException's static constructor is forced, which in turn
        /// forces WinUtils.
        /// </summary>
        static ExceptionClass() {
          Default = new ExceptionClass();
          RuntimeHelpers.RunClassConstructor(typeof(AppException).TypeHandle);
        }

        public virtual object Create([HRESULT] int errorCode, [In] [DefaultParameterValue("")] string message, [In] [DefaultParameterValue(ExceptionKind.None)] ExceptionKind kind) {
          object instance = new AppException(errorCode, message, kind);
          return instance;
        }

        /// <summary>
        /// Matches the parameterless constructor; the exception has no message of its own.
        /// </summary>
        public virtual object CreateDefault() {
          object instance = new AppException();
          return instance;
        }

        /// <summary>
        /// Matches the message constructor and returns the exception as object.
        /// </summary>
        public virtual object CreateWithMessage(string message) {
          object instance = new AppException(message);
          return instance;
        }

        /// <summary>
        /// Keeps innerException as the cause, as the base System.Exception constructor does.
        /// </summary>
        public virtual object CreateWithInner(string message, Exception innerException) {
          object instance = new AppException(message, innerException);
          return instance;
        }
      }

      /// <summary>
      /// Byte-sized, with one member; default(ExceptionKind) is None, the value 0.
      /// </summary>
      internal enum ExceptionKind : byte {
        None = 0,
      }
    }
}

namespace App.Threading {
    using System;
    using System.Runtime;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Threading;
    using Elrevia.Delphi;
    using Elrevia.Vcl;
    using Elrevia.Vcl.Units;

    /// <summary>
    /// Structure to pass data to synchronized method.
    /// </summary>
    [StructLayout(LayoutKind.Auto)]
    internal struct SyncRecord {
      /// <summary>
      /// reference to synchronize method
      /// </summary>
      /// <value>
      /// This is a standard Vcl.TSynchronizeRecord
      /// </value>
      public TSynchronizeRecord Sync;
      /// <summary>
      /// send information about raised exception.
      /// </summary>
      public bool ExceptionRaised;
      /// <summary>
      /// A ManualResetEvent stays signaled after Set until Reset, so every waiter is released and
      /// not just one.
      /// </summary>
      public ManualResetEvent Event;

      /// <summary>
      /// A struct's static constructor does not run when a record is only default-initialized, so
      /// Classes is forced here only on first use of a static member or an explicit constructor
      /// call.
      /// </summary>
      static SyncRecord() {
        RuntimeHelpers.RunClassConstructor(typeof(Classes).TypeHandle);
      }
    }
}

namespace App.Tokenizing {
    using System;
    using System.Runtime.InteropServices;
    using Elrevia.Delphi;
    using Elrevia.Vcl;

    [StructLayout(LayoutKind.Auto)]
    internal struct TokenizerRecord {
      /// <summary>
      /// The record holds one tokenizer and adds no members around it.
      /// </summary>
      public LorlaRel.NDK.TGIS_Tokenizer Tokenizer;
    }
}

namespace App.Captions {
    using System;
    using System.Runtime.InteropServices;
    using Elrevia.Vcl;

    [StructLayout(LayoutKind.Auto)]
    internal struct CaptionRecord {
      /// <summary>
      /// Starts as null in a new record, not as an empty string.
      /// </summary>
      public string Caption;
    }
}

namespace App.Topology {
    using System;
    using System.Runtime.InteropServices;

    [StructLayout(LayoutKind.Auto)]
    internal struct TopologyRecord {
      public Objects.DelphiObject Start;
      public Objects.DelphiObject End;
      /// <summary>
      /// Middle is a third object beside Start and End; the record sets no link among the three.
      /// </summary>
      public Objects.DelphiObject Middle;
      /// <summary>
      /// Topology Layer
      /// </summary>
      public LorlaRel.NDK.TGIS_Topology Topology;
      /// <summary>
      /// Defaults to false, and nothing in the record derives it from Start and End.
      /// </summary>
      public bool IsClosed;
    }
}

namespace App.Settings {
    using System;
    using System.Runtime.InteropServices;
    using Elrevia.Vcl;

    [StructLayout(LayoutKind.Auto)]
    internal struct SettingsRecord {
      /// <summary>
      /// Two separate ini objects; the record does not copy or sync one into the other.
      /// </summary>
      public TMemIniFile Main;
      public TMemIniFile Backup;
    }
}

namespace App.Workers {
    using System;
    using System.ComponentModel;
    using System.Runtime;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Threading;
    using Elrevia.Delphi;
    using Elrevia.Vcl;
    using Elrevia.Vcl.Units;

    /// <summary>
    /// Thread runner that, on start-up, stores the native id of the running thread and signals
    /// Signal.
    /// </summary>
    internal class WorkerThread : Threads.ThreadRunner {
      /// <summary>
      /// event raised when thread initialization is finished
      /// </summary>
      internal ManualResetEvent Signal;

      /// <summary>
      /// Signal starts unsignaled, so anyone waiting on it blocks until Initialize sets it.
      /// </summary>
      public WorkerThread(TThread AThread) : base(AThread) {
        Signal = new ManualResetEvent(false);
      }

      /// <summary>
      /// Forces the Classes type initializer before any WorkerThread member runs.
      /// </summary>
      static WorkerThread() {
        RuntimeHelpers.RunClassConstructor(typeof(Classes).TypeHandle);
      }

      /// <summary>
      /// Does anything only when Worker is a TWin32Thread; for any other worker, Signal stays
      /// unset.
      /// </summary>
      public override void Initialize() {
        if (Worker is TWin32Thread) {
          TWin32Thread thread = (Worker as TWin32Thread);
          // GetCurrentThreadId returns the id of the thread now running Initialize, and it is
          // narrowed to int to fit ThreadId.
          thread.ThreadId = (int) GdiInterop.GdiNative.GetCurrentThreadId();
          // Set comes after ThreadId is stored, so a thread released by Signal can read the id.
          Signal.Set();
          // Monitor.Enter blocks while another thread holds the lock on this runner, and the empty
          // try releases it at once, so Initialize cannot return until that other thread lets go.
          Monitor.Enter(this);
          try {} finally {
            Monitor.Exit(this);
          }
        }
      }

      [System.CLSCompliant(false)]
      [System.Runtime.InteropServices.ComVisible(false)]
      public class WorkerThreadClass : Threads.ThreadRunner.ThreadRunnerMeta {
        public static WorkerThread.WorkerThreadClass Default;
        public WorkerThreadClass() {
          FInstanceTypeHandle = typeof(WorkerThread).TypeHandle;
          FClassParent = Threads.ThreadRunner.ThreadRunnerMeta.Instance;
        }

        /// <summary>
        /// Default is created before WorkerThread's static constructor is forced, which in turn
        /// forces Classes.
        /// </summary>
        static WorkerThreadClass() {
          Default = new WorkerThread.WorkerThreadClass();
          RuntimeHelpers.RunClassConstructor(typeof(WorkerThread).TypeHandle);
        }

        /// <summary>
        /// Wraps the given thread in a new WorkerThread, whose Signal starts unsignaled.
        /// </summary>
        public virtual object CreateInstance(TThread thread) {
          object worker = new WorkerThread(thread);
          return worker;
        }
      }
    }
}

namespace App.Imaging {
    using System;
    using System.Runtime;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using Elrevia.Delphi;
    using LorlaRel.NDK.Units;

    /// <summary>
    /// Holds four byte arrays, one per channel; none is allocated here, and all start null until
    /// set.
    /// </summary>
    internal class JpegBuffers {
      public byte[] Y;
      public byte[] Cb;
      public byte[] Cr;
      public byte[] Alpha;
      
      /// <summary>
      /// Forces the GisFileJPEG type initializer before any JpegBuffers member is used.
      /// </summary>
      static JpegBuffers() {
        RuntimeHelpers.RunClassConstructor(typeof(GisFileJPEG).TypeHandle);
      }

      public JpegBuffers() : base() {}

      public void Free() {
        Elrevia.Delphi.TObjectHelper.Free(this);
      }

      [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
      public Elrevia.Delphi.ClassRef GetClass() {
        return Elrevia.Delphi.TObjectHelper.ClassType(this);
      }

      [Elrevia.Delphi.TMethod(Elrevia.Delphi.TMethodKind.mkClassFunction)]
      public static string GetClassName(JpegBuffersClass classRef) {
        return Elrevia.Delphi.TObjectHelper.ClassName(classRef);
      }

      [Elrevia.Delphi.TMethod(Elrevia.Delphi.TMethodKind.mkClassFunction)]
      public static bool ClassNameIs(JpegBuffersClass classRef, [In] string name) {
        return Elrevia.Delphi.TObjectHelper.ClassNameIs(classRef, name);
      }

      [Elrevia.Delphi.TMethod(Elrevia.Delphi.TMethodKind.mkClassFunction)]
      [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
      public static Elrevia.Delphi.ClassRef GetParent(JpegBuffersClass classRef) {
        return Elrevia.Delphi.TObjectHelper.ClassParent(classRef);
      }

      [Elrevia.Delphi.TMethod(Elrevia.Delphi.TMethodKind.mkClassFunction)]
      public static System.Type GetClassInfo(JpegBuffersClass classRef) {
        return Elrevia.Delphi.TObjectHelper.ClassInfo(classRef);
      }

      [Elrevia.Delphi.TMethod(Elrevia.Delphi.TMethodKind.mkClassFunction)]
      public static bool InheritsFrom(JpegBuffersClass classRef, Elrevia.Delphi.ClassRef parent) {
        return Elrevia.Delphi.TObjectHelper.InheritsFrom(classRef, parent);
      }

      [Elrevia.Delphi.TMethod(Elrevia.Delphi.TMethodKind.mkClassFunction)]
      public static System.Reflection.MemberInfo GetMethodAddress(JpegBuffersClass classRef, [In] string name) {
        return Elrevia.Delphi.TObjectHelper.MethodAddress(classRef, name);
      }

      [Elrevia.Delphi.TMethod(Elrevia.Delphi.TMethodKind.mkClassFunction)]
      public static string GetMethodName(JpegBuffersClass classRef, System.Reflection.MemberInfo method) {
        return Elrevia.Delphi.TObjectHelper.MethodName(classRef, method);
      }

      /// <summary>
      /// Looks a field up by name, such as one of the channel arrays, and returns it as object.
      /// </summary>
      public object GetFieldAddress([In] string name) {
        return Elrevia.Delphi.TObjectHelper.FieldAddress(this, name);
      }

      /// <summary>
      /// Dispatches a message to a special method.
      /// </summary>
      /// <param name="message">
      /// Message record identifying a message.
      /// </param>
      public void Dispatch(ref object message) {
        // The ref lets TObjectHelper hand back a replaced message object.
        Elrevia.Delphi.TObjectHelper.Dispatch(this, ref message);
      }

      [System.CLSCompliant(false)]
      [System.Runtime.InteropServices.ComVisible(false)]
      public class JpegBuffersClass : Elrevia.Delphi.ClassRef {
        public static JpegBuffers.JpegBuffersClass Default;
        public JpegBuffersClass() {
          FInstanceTypeHandle = typeof(JpegBuffers).TypeHandle;
        }

        /// <summary>
        /// Default is created before JpegBuffers' static constructor is forced, which in turn
        /// forces GisFileJPEG.
        /// </summary>
        static JpegBuffersClass() {
          Default = new JpegBuffers.JpegBuffersClass();
          RuntimeHelpers.RunClassConstructor(typeof(JpegBuffers).TypeHandle);
        }

        /// <summary>
        /// Returns new buffers whose four arrays are all still null.
        /// </summary>
        public virtual object Create() {
          object buffers = new JpegBuffers();
          return buffers;
        }
      }
    }
}
