using Elrevia.Delphi;
using Elrevia.Delphi.Imports;
using Elrevia.Delphi.Units;
using Elrevia.Vcl;
namespace CheckerboardCache {
    using System.Threading;
    using System.Runtime.InteropServices;
    using System.Reflection;
    using Elrevia.Delphi.Units;
    using Elrevia.Vcl;
    using Elrevia.Vcl.Units;
    internal class BrushCache {
        internal TileNode Entries;
        [global::System.Runtime.InteropServices.ComVisible(false)]
        [global::System.CLSCompliant(false)]
        public class BrushCacheClass: ClassRef {
            public static BrushCacheClass Instance;
            static BrushCacheClass() {
                Instance = new BrushCacheClass();
                // Ensures BrushCache's class constructor, and through it Graphics, has run once
                // the class reference exists.
                global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(CheckerboardCache.BrushCache).TypeHandle);
            }

            public BrushCacheClass() {
                FInstanceTypeHandle = typeof(BrushCache).TypeHandle;
            }

            public virtual object CreateInstance() {
                object m = new BrushCache();
                return m;
            }
        }
        static BrushCache() {
            // Forces the Graphics unit to initialise before any bitmap is drawn.
            global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Graphics).TypeHandle);
        }

        internal TBitmap CreateCheckerboard(TColor backColor, TColor foreColor) {
            int x, y;
            TCanvas canvas;
            TBitmap bitmap = new TBitmap();
            try {
                bitmap.Width = 8;
                bitmap.Height = 8;
                canvas = bitmap.Canvas;
                canvas.Brush.Style = Elrevia.Vcl.TBrushStyle.bsSolid;
                canvas.Brush.Color = backColor;
                canvas.FillRect(Elrevia.Vcl.Units.Types.Rect(0, 0, bitmap.Width, bitmap.Height));
                y = 0;
                do {
                    x = 0;
                    do {
                        // Pixels whose x and y have the same parity get the foreground colour,
                        // e.g. (0,0), (1,1) and (0,2), giving the checkerboard over the background
                        // fill.
                        if (y % 2 == x % 2) {
                            canvas[x, y] = foreColor;
                        }
                        x++;
                    } while (!(x == 9));
                    y++;
                } while (!(y == 9));
                // Dormant lets VCL drop the bitmap's GDI handle while keeping the image, because
                // cached bitmaps are held for as long as the cache lives.
                bitmap.Dormant();
            } catch (global::System.Exception ex) {
                // The CLR wraps thrown objects that are not exceptions, so the wrapped object is
                // unwrapped before being stored.
                object wrapped = ex is global::System.Runtime.CompilerServices.RuntimeWrappedException ? (object) (((global::System.Runtime.CompilerServices.RuntimeWrappedException) ex).WrappedException ) : ex;
                Elrevia.Delphi.Units.System.baf = wrapped;
                // The partly drawn bitmap is freed before rethrowing, so callers never get a
                // half-built bitmap.
                bitmap.Free();
                throw;
            }
            
            return bitmap;
        }
        public TileNode GetOrCreateEntry(uint backColor, uint foreColor) {
            // Entered before the try so that ExitLock only runs once the lock is actually held.
            EnterLock();
            TileNode entry;
            try {
                entry = Entries;
                // Entries are matched on the ordered pair, so (a, b) and (b, a) get separate
                // bitmaps.
                while ((entry != null) && ((entry.UseCount != backColor) || (entry.ByteSize != foreColor)))     {
                    entry = entry.NextNode;
                }
                
                // Creation stays inside the lock so that two threads asking for the same new pair
                // cannot both add an entry. Nothing in this class removes entries.
                if (entry == null) {
                    entry = new TileNode();
                    entry.NextNode = Entries;
                    // The bitmap is built before the entry is linked into Entries, so if drawing
                    // throws the list stays unchanged and the finally block still releases the
                    // lock. The int casts keep the bit pattern in an unchecked context, so values
                    // with the top bit set become negative TColor values.
                    entry.Thumbnail = CreateCheckerboard(((TColor) ((int) backColor) ), ( ( TColor) ((int) foreColor) ));
                    entry.UseCount = backColor;
                    entry.ByteSize = foreColor;
                    Entries = entry;
                }
                        } finally {
                ExitLock();
            }
            
            // The entry and its bitmap are shared by every caller and are used after the lock is
            // released.
            return entry;
        }
        /// <summary>
        /// Synchronizes execution of this object by acquiring its
        /// initially unowned Monitor object.
        /// </summary>
        /// <remarks>
        /// Synchronizing  execution  allows  only one thread at a
        /// time to execute in the synchronized object's code. All
        /// other threads trying to execute the same code must wait
        /// until the thread with the Monitor lock is finished, and
        /// releases the lock.
        /// </remarks>
        public void EnterLock() {
            global::System.Threading.Monitor.Enter(this);
        }

        /// <summary>
        /// Releases control of the lock on this object.
        /// </summary>
        /// <remarks>
        /// When a thread exits a Synchronized region of code, it
        /// should release control of the Monitor lock on the object
        /// so that another thread may obtain Monitor control.
        /// </remarks>
        public void ExitLock() {
            global::System.Threading.Monitor.Exit(this);
        }

        public void DestroyObject() {
            TObjectHelper.Free(this);
        }

        /// <summary>
        /// Returns the runtime type of the object. 
        /// </summary>
        /// <remarks>
        /// This method returns the runtime type of Self, which is the
        /// class-reference type  (metaclass) of the object's run-time type.
        /// </remarks>
        [return: TAliasType(typeof(ClassRef))]
        public ClassRef GetClassType() {
            return TObjectHelper.ClassType(this);
        }

        /// <summary>
        /// Delphi style class name.
        /// </summary>
        [TMethod(4u)]
        public static string GetClassName(BrushCacheClass classRef) {
            return TObjectHelper.ClassName(classRef);
        }

        /// <summary>
        /// Indicates whether the class has the given name.
        /// </summary>
        [TMethod(4u)]
        public static bool IsClassNamed(BrushCacheClass classRef, [ In ] string name) {
            return TObjectHelper.ClassNameIs(classRef, name);
        }

        /// <summary>
        /// Delphi style parent class reference. 
        /// </summary>
        [TMethod(4u)]
        [return: TAliasType(typeof(ClassRef))]
        public static ClassRef GetClassParent(BrushCacheClass classRef) {
            return TObjectHelper.ClassParent(classRef);
        }

        /// <summary>
        /// Returns the class info for a given class reference. 
        /// </summary>
        [TMethod(4u)]
        public static global::System.Type GetClassInfo(BrushCacheClass classRef) {
            return TObjectHelper.ClassInfo(classRef);
        }

        /// <summary>
        /// Indicates whether the class derives from a given class. 
        /// </summary>
        [TMethod(4u)]
        public static bool InheritsFromClass(BrushCacheClass classRef, ClassRef ancestor) {
            return TObjectHelper.InheritsFrom(classRef, ancestor);
        }

        /// <summary>
        /// Returns the address of a method given its name. 
        /// </summary>
        [TMethod(4u)]
        public static global::System.Reflection.MemberInfo GetMethodAddress(BrushCacheClass classRef, [ In ] string name) {
            return TObjectHelper.MethodAddress(classRef, name);
        }

        /// <summary>
        /// Returns the full name of a given method implemented by the class reference type. 
        /// </summary>
        [TMethod(4u)]
        public static string GetMethodName(BrushCacheClass classRef, global::System.Reflection.MemberInfo method) {
            return TObjectHelper.MethodName(classRef, method);
        }

        /// <summary>
        /// Returns the address of a field given its name.
        /// </summary>
        public object GetFieldAddress([ In ] string name) {
            return TObjectHelper.FieldAddress(this, name);
        }

        /// <summary>
        /// Dispatches a message to this object.
        /// </summary>
        public void Dispatch(ref object message) {
            TObjectHelper.Dispatch(this, ref message);
        }
    }
}
