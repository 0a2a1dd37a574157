/*
 * Stores arbitrary values in an object list by wrapping each one in a VariantHolder, so the list
 * itself holds only holder objects while callers read and write plain values. Add and Insert wrap
 * incoming values, the Items indexer unwraps them through getItem and setItem, and Sort orders the
 * list with a comparison routine from GisDefs. A nested class object creates instances on request
 * and first makes the list's type initialiser run, which in turn runs the GisDefs one.
 */
using Elrevia.Vcl;
using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using LorlaRel.NDK.Units;

namespace LorlaRel.NDK
{
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisDefs")]
    public class DRAROVEL_VariantList : TObjectList
    {
        [ComVisible(false)]
        [CLSCompliant(false)]
        public class VariantListClass : TObjectList.ov
        {
            public static LorlaRel.NDK.DRAROVEL_VariantList.VariantListClass Instance;

            static VariantListClass()
            {
                DRAROVEL_VariantList.VariantListClass.Instance = new DRAROVEL_VariantList.VariantListClass();
                // Running the list's own type initialiser here means GisDefs is initialised before
                // any list is created through this class object.
                RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.DRAROVEL_VariantList).TypeHandle);
            }

            public VariantListClass()
            {
                this.FInstanceTypeHandle = typeof(LorlaRel.NDK.DRAROVEL_VariantList).TypeHandle;
                this.FClassParent = TObjectList.ov.bzf;
            }

            public virtual object CreateInstance()
            {
                object obj = new LorlaRel.NDK.DRAROVEL_VariantList();
                return obj;
            }

            public virtual object CreateInstance(bool AOwnsObjects)
            {
                object obj = new LorlaRel.NDK.DRAROVEL_VariantList(AOwnsObjects);
                return obj;
            }
        }

        static DRAROVEL_VariantList()
        {
            // Forces the GisDefs static setup to run before the list is used, since Sort depends
            // on its comparison routine.
            RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisDefs).TypeHandle);
        }

        public DRAROVEL_VariantList()
        {
        }

        public DRAROVEL_VariantList(bool AOwnsObjects) : base(AOwnsObjects)
        {
        }

        [IndexerName("Items")]
        [Browsable(false)]
        public object this[[In] int _index]
        {
            [return: Variant()]
            get
            {
                object b;
                b = this.getItem(_index);
                return b;
            }
            [param: In]
            [param: Variant()]
            set
            {
                this.setItem(_index, value);
                return;
            }
        }

        [return: Variant()]
        protected internal object getItem([In] int _index)
        {
            object b;
            object value;
            object b1;
            // Relies on every stored item being a VariantHolder, which holds as long as items
            // enter only through Add and Insert. The holder is unwrapped and its Value is
            // returned.
            value = (base[_index] as App.VariantObjects.VariantHolder).Value;
            b1 = value;
            b = b1;
            return b;
        }

        protected internal void setItem([In] int _index, [In] [Variant()] object _val)
        {
            (base[_index] as App.VariantObjects.VariantHolder).Value = _val;
        }

        public int Add([In] [Variant()] object _val)
        {
            int b;
            int num;
            // Returns the index reported by the base Add for the new holder.
            num = base.Add(new App.VariantObjects.VariantHolder(_val));
            b = num;
            return b;
        }

        public override void Dispose()
        {
            // After the first call this guard makes further Dispose calls do nothing. The list is
            // emptied before base disposal runs.
            if (!this.Disposed_)
            {
                this.Clear();
                base.Dispose();
                this.Disposed_ = true;
            }
        }

        public void Insert([In] int _index, [In] [Variant()] object _val)
        {
            base.Insert(_index, new App.VariantObjects.VariantHolder(_val));
        }

        public void Sort()
        {
            this.Sort(new TListSortCompare(LorlaRel.NDK.Units.GisDefs.CompareVariantValues));
        }
    }
}
