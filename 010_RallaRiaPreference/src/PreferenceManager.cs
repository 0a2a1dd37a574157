/*
 * Gives the process one lazily created PreferenceManager, built under a lock with a double null
 * check, and through it a UserPreferences object created on first read and returned on later
 * reads.
 */
namespace RallaRia.Preference
{
	public class PreferenceManager
	{
		private static object _padlock = new object();
		private static volatile PreferenceManager _preferenceManager = null;
		private UserPreferences _userPreferences;

		#region Constructors

		private PreferenceManager()
		{
		}

		#endregion

		#region Methods

		public static PreferenceManager Instance
		{
			get
			{
				if (_preferenceManager == null)
				{
					lock (_padlock)
					{
						// Rechecked inside the lock so a thread that waited reuses the instance
						// another thread already built.
						if (_preferenceManager == null)
						{
							_preferenceManager = new PreferenceManager();
						}
					}
				}
				return _preferenceManager;
			}
		}
		#endregion

		public UserPreferences UserPreferences
		{
			get
			{
				if (_userPreferences == null)
				{
					_userPreferences = new UserPreferences();
				}

				return _userPreferences;
			}
		}
	}

    public delegate void PreferenceEventHandler();

}
