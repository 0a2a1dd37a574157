/*
 * Exposes a registered COM phone-book component to .NET as a class whose bodiless extern methods
 * the runtime forwards to the native object, each identified by its DispId. Creating the class
 * with new activates the COM class named by the Guid attribute, and every later call goes to that
 * one native instance, which holds any state between calls. The members fall into folder and
 * user/group enumeration, display-name and per-user field get/set pairs, entry-ID comparison, and
 * add/delete operations. The First/Next enumerators depend on call order: the Next methods take no
 * arguments, so the walk position lives inside the COM object.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
namespace wfxctl32
{
	/// <summary>
	/// ComImport with this Guid makes new call into COM activation, so the class must be registered
	/// on the machine for construction to succeed. ClassInterface value 0 is
	/// ClassInterfaceType.None, so no class interface is generated and callers reach members
	/// through the implemented interfaces. TypeLibType value 2 is TypeLibTypeFlags.FCanCreate,
	/// which marks the type as creatable. Every member is extern with
	/// MethodImplOptions.InternalCall, so there is no managed body to edit. PreserveSig keeps each
	/// signature as written: results come back as the return value rather than through an HRESULT
	/// converted into an exception.
	/// </summary>
	[ComImport, Guid("A67FCC80-9949-11D0-961E-444553540000"), TypeLibType((short)2), ClassInterface((short)0)]
	public class CSDKPhoneBookClass : ISDKPhoneBook, CSDKPhoneBook
	{
		/// <summary>
		/// Starts a folder walk inside the COM object and returns the first entry as a string,
		/// marshalled as a BSTR that the runtime converts and frees. A folder is chosen by a
		/// standardFolder code together with a folderID string, the same pair that AddFolder,
		/// AddUser and AddGroup take.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(3)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetFolderListFirst(short standardFolder, [MarshalAs(UnmanagedType.BStr)] string folderID);

		/// <summary>
		/// Takes no arguments, so it continues whichever walk the last GetFolderListFirst call
		/// started on this instance. Call GetFolderListFirst first, and don't interleave two folder
		/// walks on one object.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(4)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetFolderListNext();

		/// <summary>
		/// Opens a second, separate walk over the users and groups in the folder chosen by
		/// standardFolder and folderID, and returns the first entry as a string.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(5)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetUserGroupFirst(short standardFolder, [MarshalAs(UnmanagedType.BStr)] string folderID);

		/// <summary>
		/// Continues the walk opened by GetUserGroupFirst, using position state held in the native
		/// object; it depends on that earlier call in the same way GetFolderListNext does.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(6)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetUserGroupNext();

		/// <summary>
		/// Setters in this class return a short status produced by the COM side, and this code does
		/// not interpret it. Each string argument is copied into a temporary BSTR for the call.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(7)]
		public virtual extern short SetFolderDisplayName([MarshalAs(UnmanagedType.BStr)] string sFolder, [MarshalAs(UnmanagedType.BStr)] string sName);

		/// <summary>
		/// Reads back the display name for a folder ID, the value SetFolderDisplayName writes, so
		/// the two form a get/set pair.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(8)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetFolderDisplayName([MarshalAs(UnmanagedType.BStr)] string folderID);

		/// <summary>
		/// Writes a group's display name. GetGroupDisplayName is the matching reader, and both key
		/// the entry by an ID string.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(9)]
		public virtual extern short SetGroupDisplayName([MarshalAs(UnmanagedType.BStr)] string folderID, [MarshalAs(UnmanagedType.BStr)] string displayname);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(10)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetGroupDisplayName([MarshalAs(UnmanagedType.BStr)] string groupID);

		/// <summary>
		/// Equality of two folder entry IDs is decided by the COM object, not by comparing the
		/// strings in .NET. Use this instead of string equality when matching IDs returned by the
		/// enumerators or Add methods. By COM interop default, the bool return is marshalled as a
		/// VARIANT_BOOL.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(11)]
		public virtual extern bool CompareFolderEntryIDs([MarshalAs(UnmanagedType.BStr)] string ID1, [MarshalAs(UnmanagedType.BStr)] string ID2);

		/// <summary>
		/// Same comparison for user/group entry IDs; the separate DispId lets the native side
		/// compare this ID kind by its own rules.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(12)]
		public virtual extern bool CompareUserGroupEntryIDs([MarshalAs(UnmanagedType.BStr)] string ID1, [MarshalAs(UnmanagedType.BStr)] string ID2);

		/// <summary>
		/// From here on, each user field comes as a pair: Set at one DispId returns a short status,
		/// and Get at the next DispId returns the field as a BSTR string, both keyed by userID.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(13)]
		public virtual extern short SetUserDisplayName([MarshalAs(UnmanagedType.BStr)] string userID, [MarshalAs(UnmanagedType.BStr)] string displayname);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(14)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetUserDisplayName([MarshalAs(UnmanagedType.BStr)] string userID);

		/// <summary>
		/// Writes the title field. GetUserTitle at the next DispId returns it.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15)]
		public virtual extern short SetUserTitle([MarshalAs(UnmanagedType.BStr)] string userID, [MarshalAs(UnmanagedType.BStr)] string title);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(16)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetUserTitle([MarshalAs(UnmanagedType.BStr)] string userID);

		/// <summary>
		/// First and last names are stored separately and can also be supplied together at creation
		/// through AddUser.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(17)]
		public virtual extern short SetUserFirstName([MarshalAs(UnmanagedType.BStr)] string userID, [MarshalAs(UnmanagedType.BStr)] string firstName);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(18)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetUserFirstName([MarshalAs(UnmanagedType.BStr)] string userID);

		/// <summary>
		/// Last-name setter. AddUser's lastName parameter sets the same kind of value when an entry
		/// is created.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(19)]
		public virtual extern short SetUserLastName([MarshalAs(UnmanagedType.BStr)] string userID, [MarshalAs(UnmanagedType.BStr)] string lastName);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(20)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetUserLastName([MarshalAs(UnmanagedType.BStr)] string userID);

		/// <summary>
		/// Company is the third name-like field that AddUser accepts directly.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(21)]
		public virtual extern short SetUserCompany([MarshalAs(UnmanagedType.BStr)] string userID, [MarshalAs(UnmanagedType.BStr)] string company);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(22)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetUserCompany([MarshalAs(UnmanagedType.BStr)] string userID);

		/// <summary>
		/// Postal address is split into Address1, Address2, City, State, Country and PostalCode,
		/// each with its own get/set pair.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(23)]
		public virtual extern short SetUserAddress1([MarshalAs(UnmanagedType.BStr)] string userID, [MarshalAs(UnmanagedType.BStr)] string address1);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(24)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetUserAddress1([MarshalAs(UnmanagedType.BStr)] string userID);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(25)]
		public virtual extern short SetUserAddress2([MarshalAs(UnmanagedType.BStr)] string userID, [MarshalAs(UnmanagedType.BStr)] string address2);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(26)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetUserAddress2([MarshalAs(UnmanagedType.BStr)] string userID);

		/// <summary>
		/// City setter, part of the split address described above.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(27)]
		public virtual extern short SetUserCity([MarshalAs(UnmanagedType.BStr)] string userID, [MarshalAs(UnmanagedType.BStr)] string city);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(28)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetUserCity([MarshalAs(UnmanagedType.BStr)] string userID);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(29)]
		public virtual extern short SetUserState([MarshalAs(UnmanagedType.BStr)] string userID, [MarshalAs(UnmanagedType.BStr)] string state);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(30)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetUserState([MarshalAs(UnmanagedType.BStr)] string userID);

		/// <summary>
		/// Country here is part of the postal address. The phone-number country parts further down
		/// are separate fields.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(31)]
		public virtual extern short SetUserCountry([MarshalAs(UnmanagedType.BStr)] string userID, [MarshalAs(UnmanagedType.BStr)] string country);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(32)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetUserCountry([MarshalAs(UnmanagedType.BStr)] string userID);

		/// <summary>
		/// Postal-code setter. It ends the address block, which runs over consecutive DispIds
		/// starting at 23.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(33)]
		public virtual extern short SetUserPostalCode([MarshalAs(UnmanagedType.BStr)] string userID, [MarshalAs(UnmanagedType.BStr)] string code);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(34)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetUserPostalCode([MarshalAs(UnmanagedType.BStr)] string userID);

		/// <summary>
		/// Because this GetType takes a string, it overloads Object.GetType() rather than hiding
		/// it. Calling GetType() with no argument still returns the .NET runtime type. It maps an
		/// eventID to a short code computed by the COM object.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(35)]
		public virtual extern short GetType([MarshalAs(UnmanagedType.BStr)] string eventID);

		/// <summary>
		/// The fax number is stored as four separate strings: country, area, local and extension. A
		/// full number needs all four setters, and the getters each return one part.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(36)]
		public virtual extern short SetUserFaxCountry([MarshalAs(UnmanagedType.BStr)] string userID, [MarshalAs(UnmanagedType.BStr)] string number);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(37)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetUserFaxCountry([MarshalAs(UnmanagedType.BStr)] string userID);

		/// <summary>
		/// Area part of the primary fax number.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(38)]
		public virtual extern short SetUserFaxArea([MarshalAs(UnmanagedType.BStr)] string userID, [MarshalAs(UnmanagedType.BStr)] string number);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(39)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetUserFaxArea([MarshalAs(UnmanagedType.BStr)] string userID);

		/// <summary>
		/// Local part of the primary fax number.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(40)]
		public virtual extern short SetUserFaxLocal([MarshalAs(UnmanagedType.BStr)] string userID, [MarshalAs(UnmanagedType.BStr)] string number);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(41)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetUserFaxLocal([MarshalAs(UnmanagedType.BStr)] string userID);

		/// <summary>
		/// Extension part, which completes the four-part primary fax number.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(42)]
		public virtual extern short SetUserFaxExtension([MarshalAs(UnmanagedType.BStr)] string userID, [MarshalAs(UnmanagedType.BStr)] string number);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(43)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetUserFaxExtension([MarshalAs(UnmanagedType.BStr)] string userID);

		/// <summary>
		/// The alternate fax number repeats the same four-part split (country, area, local,
		/// extension) at DispIds 44 to 51, independent of the primary fax fields.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(44)]
		public virtual extern short SetUserFaxAltCountry([MarshalAs(UnmanagedType.BStr)] string userID, [MarshalAs(UnmanagedType.BStr)] string number);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(45)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetUserFaxAltCountry([MarshalAs(UnmanagedType.BStr)] string userID);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(46)]
		public virtual extern short SetUserFaxAltArea([MarshalAs(UnmanagedType.BStr)] string userID, [MarshalAs(UnmanagedType.BStr)] string number);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(47)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetUserFaxAltArea([MarshalAs(UnmanagedType.BStr)] string userID);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(48)]
		public virtual extern short SetUserFaxAltLocal([MarshalAs(UnmanagedType.BStr)] string userID, [MarshalAs(UnmanagedType.BStr)] string number);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(49)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetUserFaxAltLocal([MarshalAs(UnmanagedType.BStr)] string userID);

		/// <summary>
		/// Extension part of the alternate fax number.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(50)]
		public virtual extern short SetUserFaxAltExtension([MarshalAs(UnmanagedType.BStr)] string userID, [MarshalAs(UnmanagedType.BStr)] string number);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(51)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetUserFaxAltExtension([MarshalAs(UnmanagedType.BStr)] string userID);

		/// <summary>
		/// The CSID is a single string field rather than a split number. Its setter and getter
		/// follow the usual pair pattern.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(52)]
		public virtual extern short SetUserCSID([MarshalAs(UnmanagedType.BStr)] string userID, [MarshalAs(UnmanagedType.BStr)] string csid);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(53)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetUserCSID([MarshalAs(UnmanagedType.BStr)] string userID);

		/// <summary>
		/// The voice number uses the four-part layout at DispIds 54 to 61.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(54)]
		public virtual extern short SetUserVoiceCountry([MarshalAs(UnmanagedType.BStr)] string userID, [MarshalAs(UnmanagedType.BStr)] string number);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(55)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetUserVoiceCountry([MarshalAs(UnmanagedType.BStr)] string userID);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(56)]
		public virtual extern short SetUserVoiceArea([MarshalAs(UnmanagedType.BStr)] string userID, [MarshalAs(UnmanagedType.BStr)] string number);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(57)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetUserVoiceArea([MarshalAs(UnmanagedType.BStr)] string userID);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(58)]
		public virtual extern short SetUserVoiceLocal([MarshalAs(UnmanagedType.BStr)] string userID, [MarshalAs(UnmanagedType.BStr)] string number);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(59)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetUserVoiceLocal([MarshalAs(UnmanagedType.BStr)] string userID);

		/// <summary>
		/// Extension part of the voice number.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(60)]
		public virtual extern short SetUserVoiceExtension([MarshalAs(UnmanagedType.BStr)] string userID, [MarshalAs(UnmanagedType.BStr)] string number);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(61)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetUserVoiceExtension([MarshalAs(UnmanagedType.BStr)] string userID);

		/// <summary>
		/// The cell number uses the four-part layout at DispIds 62 to 69, the last of the per-user
		/// field pairs.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(62)]
		public virtual extern short SetUserCellCountry([MarshalAs(UnmanagedType.BStr)] string userID, [MarshalAs(UnmanagedType.BStr)] string number);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(63)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetUserCellCountry([MarshalAs(UnmanagedType.BStr)] string userID);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(64)]
		public virtual extern short SetUserCellArea([MarshalAs(UnmanagedType.BStr)] string userID, [MarshalAs(UnmanagedType.BStr)] string number);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(65)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetUserCellArea([MarshalAs(UnmanagedType.BStr)] string userID);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(66)]
		public virtual extern short SetUserCellLocal([MarshalAs(UnmanagedType.BStr)] string userID, [MarshalAs(UnmanagedType.BStr)] string number);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(67)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetUserCellLocal([MarshalAs(UnmanagedType.BStr)] string userID);

		/// <summary>
		/// Extension part of the cell number.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(68)]
		public virtual extern short SetUserCellExtension([MarshalAs(UnmanagedType.BStr)] string userID, [MarshalAs(UnmanagedType.BStr)] string number);

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(69)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string GetUserCellExtension([MarshalAs(UnmanagedType.BStr)] string userID);

		/// <summary>
		/// Creates a folder under the parent chosen by standardFolder and folderID and returns a
		/// string from the COM side. Unlike the setters, it does not return a short status.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(70)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string AddFolder(short standardFolder, [MarshalAs(UnmanagedType.BStr)] string folderID, [MarshalAs(UnmanagedType.BStr)] string folderName, [MarshalAs(UnmanagedType.BStr)] string comment);

		/// <summary>
		/// Creates a user entry, seeding the first-name, last-name and company fields in one call.
		/// Other fields must then be filled through the Set methods, keyed by the user ID.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(71)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string AddUser(short standardFolder, [MarshalAs(UnmanagedType.BStr)] string folderID, [MarshalAs(UnmanagedType.BStr)] string firstName, [MarshalAs(UnmanagedType.BStr)] string lastName, [MarshalAs(UnmanagedType.BStr)] string company);

		/// <summary>
		/// Creates a group in the folder chosen by standardFolder and folderID and gives it a name.
		/// Its display name can later be changed with SetGroupDisplayName.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(72)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string AddGroup(short standardFolder, [MarshalAs(UnmanagedType.BStr)] string folderID, [MarshalAs(UnmanagedType.BStr)] string groupName);

		/// <summary>
		/// Removes a folder by ID and returns a short status, as the setters do. What happens to
		/// the folder's contents is decided by the COM object.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(73)]
		public virtual extern short DeleteFolder([MarshalAs(UnmanagedType.BStr)] string folderID);

		/// <summary>
		/// Removes a user entry by ID. Running enumerations are held in native state, so deleting
		/// during a Next walk depends on the COM object's behaviour.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(74)]
		public virtual extern short DeleteUser([MarshalAs(UnmanagedType.BStr)] string userID);

		/// <summary>
		/// Removes a group by ID and returns a short status, like DeleteUser and DeleteFolder.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(75)]
		public virtual extern short DeleteGroup([MarshalAs(UnmanagedType.BStr)] string groupID);

	}
}
