/*
 * Maps SQL parameter names to ParamValue objects stored in the string list's Objects slots.
 * IndexOfOrAdd finds a name or appends it with a new ParamValue, and the Bindings indexer reads
 * that object back by index. The list owns these objects: Clear destroys each one before clearing,
 * and Dispose runs Clear only once.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

using Elrevia.Vcl;
namespace SqlBindings
{
	internal class SqlBindingList : TStringList, IDisposable
	{
		[ComVisible(false)]
		[CLSCompliant(false)]
		public class SqlBindingListFactory : TStringList.qp
		{
			public static new SqlBindingListFactory Instance;

			public SqlBindingListFactory()
			{
				base.FInstanceTypeHandle = typeof(SqlBindingList).TypeHandle;
				base.FClassParent = TStringList.qp.ccm;
			}

			static SqlBindingListFactory()
			{
				SqlBindingListFactory.Instance = new SqlBindingListFactory();
				RuntimeHelpers.RunClassConstructor(typeof(SqlBindingList).TypeHandle);
			}

			public virtual object Create()
			{
				object result = new SqlBindingList();
				return result;
			}
		}

		protected internal bool isDisposed;

		static SqlBindingList()
		{
			RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisSqlQuery).TypeHandle);
		}

		public SqlBindingList()
		{
		}

		internal Queries.ParamValue GetBinding([In] int index)
		{
			// Uses as, so a slot that holds no ParamValue yields null.
			Queries.ParamValue result = get_Objects(index) as Queries.ParamValue;
			return result;
		}

		public virtual void Dispose()
		{
			if (!this.isDisposed)
			{
				Clear();
				this.isDisposed = true;
			}
		}

		public override void Clear()
		{
			int firstIndex = 0;
			checked
			{
				int endIndex = base.Count - 1;
				int index = firstIndex;
				if (endIndex >= index)
				{
					endIndex++;
					do
					{
						Queries.ParamValue binding = get_Objects(index) as Queries.ParamValue;
						binding.Destroy();
						index++;
					}
					while (index != endIndex);
				}
			}
			// The objects are destroyed first, since base Clear drops the references to them.
			base.Clear();
		}

		public int IndexOfOrAdd([In] string name, [In] LorlaRel.NDK.TGIS_SqlQueryBindFun bindFun)
		{
			checked
			{
				int index = ((TStringList)this).IndexOf(name);
				if (index < 0)
				{
					index = base.Add(name);
					Queries.ParamValue binding = new Queries.ParamValue();
					// A new binding starts with Position -1. An existing name returns its index
					// and keeps its binding, so repeating a name never adds a second entry.
					binding.Position = -1;
					set_Objects(index, binding);
				}
				return index;
			}
		}

		[IndexerName("Bindings")]
		[System.ComponentModel.Browsable(false)]
		public new Queries.ParamValue this[int index]
		{
			get
			{
				Queries.ParamValue result = GetBinding(index);
				return result;
			}
		}
	}
}
