/*
 * Keeps a list of reference-counted ADO connection handles keyed by the upper-cased connection
 * string, so repeated OpenADO calls with the same string share one open connection. OpenADO and
 * CloseADO both work under the shared ConnectionsLock. Each handle's Timeout field acts as its use
 * count: a cache hit raises it, a new connection starts at 1, and CloseADO lowers it and frees and
 * removes the handle at zero. Dispose frees every handle still listed, whatever its count. For
 * some connection strings, the data source path is made absolute before lookup.
 */
namespace LorlaRel.NDK
{
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisSharedConnections")]
	public class TGIS_SharedConnections : Elrevia.Vcl.TList
	{
		static TGIS_SharedConnections()
		{
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisSharedConnections).TypeHandle) ;
		}

		public TGIS_SharedConnections()
		{
		}

		/// <summary>
		/// The Disposed_ flag makes a second Dispose a no-op. Handles are freed before the base
		/// list is disposed, because the list only holds references to them.
		/// </summary>
		public override void Dispose()
		{
			if (!this.Disposed_)
			{
				int last = this.Count - 1;
				for (int index = 0; index <= last; index++)
				{
					object handle = this[index] as ConnectionModels.ConnectionHandle;
					LorlaRel.NDK.Units.GisDefs.FreeObject(ref handle);
				}
				base.Dispose();
				this.Disposed_ = true;
			}
		}

		public Elrevia.Vcl._Connection OpenADO([System.Runtime.InteropServices.In] string _connect_string, [System.Runtime.InteropServices.In] string _user_name, [System.Runtime.InteropServices.In] string _password, [System.Runtime.InteropServices.In] int _options)
		{
			Elrevia.Vcl._Connection result;
			string connectString;
			// Pos is 1-based and returns 0 when the text is absent, so > 1 expands the path only
			// when the marker appears after the first character, not at the very start.
			if (Elrevia.Delphi.Units.System.Pos(TextHelpers.DecodeBase64Unicode("TQBpAGMAcgBvAHMAbwBmAHQALgBKAGUAdAAuAE8ATABFAEQAQgA="), _connect_string) > 1)
			{
				connectString = TGIS_SharedConnections.ExpandDataSourcePath(Elrevia.Vcl.Units.SysUtils.Trim(_connect_string));
			}
			else
			{
				connectString = Elrevia.Vcl.Units.SysUtils.Trim(_connect_string);
			}

			LorlaRel.NDK.Units.GisSharedConnections.ConnectionsLock.Enter();
			try
			{
				result = null;
				string trimmed = Elrevia.Vcl.Units.SysUtils.Trim(connectString);
				string key;
				if (Elrevia.Delphi.Units.System.bdb(trimmed, null) != 0)
				{
					// Upper-casing makes the lookup ignore case, so strings that differ only in
					// letter case share one handle.
					key = trimmed.ToUpper();
				}
				else
				{
					key = "";
				}

				bool found = false;
				int last = this.Count - 1;
				for (int index = 0; index <= last; index++)
				{
					ConnectionModels.ConnectionHandle existing = this[index] as ConnectionModels.ConnectionHandle;
					if (Elrevia.Delphi.Units.System.bdb(existing.ConnectionString, key) == 0)
					{
						// A hit only bumps the count, and each successful OpenADO needs a matching
						// CloseADO. User name and password are not part of the key, so a later
						// call with the same string but other credentials receives the already
						// open connection.
						existing.Timeout++;
						found = true;
						result = existing.Connection;
						break;
					}
				}

				if (!found)
				{
					ConnectionModels.ConnectionHandle handle = new ConnectionModels.ConnectionHandle();
					handle.ConnectionString = key;
					handle.Timeout = 1;
					handle.Connection = Elrevia.Vcl.CoConnection._Create(Elrevia.Vcl.CoConnection.ConnectionMetaclass.Instance);
					try
					{
						// Opens with the original-case string, not the upper-cased key. The handle
						// is added only after Open succeeds, so a failed connection never enters
						// the list.
						handle.Connection.Open(connectString, _user_name, _password, 0);
						result = handle.Connection;
						this.Add(handle);
					}
					catch (System.Exception ex)
					{
						// A non-Exception throwable is unwrapped and stored in baf, the half-built
						// handle is freed, and the exception is rethrown. The finally block still
						// releases the lock.
						object error = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException) ex).WrappedException : ex;
						Elrevia.Delphi.Units.System.baf = error;
						result = null;
						object handleObject = handle;
						LorlaRel.NDK.Units.GisDefs.FreeObject(ref handleObject);
						throw;
					}
				}
			}
			finally
			{
				LorlaRel.NDK.Units.GisSharedConnections.ConnectionsLock.Leave();
			}

			return result;
		}

		public void CloseADO([System.Runtime.InteropServices.In] Elrevia.Vcl._Connection _conn)
		{
			// Without a lock, nothing is released.
			if (LorlaRel.NDK.Units.GisSharedConnections.ConnectionsLock != null)
			{
				LorlaRel.NDK.Units.GisSharedConnections.ConnectionsLock.Enter();
				try
				{
					// A null connection clears baf and returns, and the finally block still
					// releases the lock.
					if (_conn == null)
					{
						Elrevia.Delphi.Units.System.baf = null;
						return;
					}

					int last = this.Count - 1;
					for (int index = 0; index <= last; index++)
					{
						ConnectionModels.ConnectionHandle handle = this[index] as ConnectionModels.ConnectionHandle;
						// Matches by object identity, not by connection string, so only a
						// connection returned by OpenADO can be found. An unknown connection is
						// silently ignored.
						if ((object) handle.Connection == (object) _conn)
						{
							handle.Timeout--;
							// Example: two opens give a count of 2. The first close leaves 1 and
							// keeps the connection; the second close reaches 0, frees the handle
							// and deletes its slot.
							if (handle.Timeout <= 0)
							{
								object handleObject = handle;
								LorlaRel.NDK.Units.GisDefs.FreeObject(ref handleObject);
								this.Delete(index);
							}

							// Stopping at the first match also keeps the loop from running on with
							// stale indices after Delete shifts the list.
							break;
						}
					}
				}
				finally
				{
					LorlaRel.NDK.Units.GisSharedConnections.ConnectionsLock.Leave();
				}
			}
		}

		/// <summary>
		/// Splits the string on ';', replaces the value of one name=value entry with
		/// GetPathAbsolute applied to it, and rejoins the parts in their original order with a
		/// separator. For example, with two entries "a" and "b", the first part becomes the result
		/// and the second is appended after the separator.
		/// </summary>
		private static string ExpandDataSourcePath(string connectString)
		{
			Elrevia.Vcl.TStringList parts = new Elrevia.Vcl.TStringList();
			string result = default(string);
			try
			{
				LorlaRel.NDK.TGIS_Tokenizer tokenizer = new LorlaRel.NDK.TGIS_Tokenizer();
				try
				{
					tokenizer.Execute(connectString, new char[] { ';' }, false);
					int lastToken = tokenizer.Result.Count - 1;
					for (int index = 0; index <= lastToken; index++)
					{
						parts.Add(tokenizer.Result.get_Strings(index));
					}
				}
				finally
				{
					tokenizer.Free();
				}

				parts.set_Values(TextHelpers.DecodeBase64Unicode("RABhAHQAYQAgAFMAbwB1AHIAYwBlAA=="), LorlaRel.NDK.Units.GisDefs.GetPathAbsolute("", parts.get_Values(TextHelpers.DecodeBase64Unicode("RABhAHQAYQAgAFMAbwB1AHIAYwBlAA=="))));
				int lastPart = parts.Count - 1;
				for (int index = 0; index <= lastPart; index++)
				{
					if (index == 0)
					{
						result = parts.get_Strings(index);
					}
					else
					{
						result = result + TextHelpers.DecodeBase64Unicode("OwA=") + parts.get_Strings(index);
					}
				}
			}
			finally
			{
				parts.Free();
			}

			return result;
		}

		[System.Runtime.InteropServices.ComVisible(false)]
		[System.CLSCompliant(false)]
		public class  SharedConnectionsFactory : Elrevia.Vcl.TList.TListClass
		{
			public static TGIS_SharedConnections.SharedConnectionsFactory Instance;

			public SharedConnectionsFactory()
			{
				this.FInstanceTypeHandle = typeof(global::LorlaRel.NDK.TGIS_SharedConnections).TypeHandle;
				// Links this class reference to TList's shared class reference as its parent.
				this.FClassParent = Elrevia.Vcl.TList.TListClass.SharedInstance;
			}

			static SharedConnectionsFactory()
			{
				TGIS_SharedConnections.SharedConnectionsFactory.Instance = new TGIS_SharedConnections.SharedConnectionsFactory();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(global::LorlaRel.NDK.TGIS_SharedConnections).TypeHandle) ;
			}

			/// <summary>
			/// Returns a new, empty connection list typed as object.
			/// </summary>
			public virtual object CreateInstance()
			{
				object result = new TGIS_SharedConnections();
				return result;
			}
		}
	}
}
