namespace LorlaRel.NDK
{
	// The kernel's project importer, as far as this build names it: the rule and filter records that
	// the import settings (ImportSettings.ImportSettingsState) hold. No caller in this build runs an
	// import, so the records carry no members yet.
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisImportProject")]
	public class TGIS_ImportProject
	{
		internal struct ImportRule
		{
		}

		internal struct ImportFilter
		{
		}
	}
}
