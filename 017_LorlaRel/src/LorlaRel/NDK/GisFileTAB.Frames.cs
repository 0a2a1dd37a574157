namespace LorlaRel.NDK
{
	/// <summary>What Prerecognize shares with its section readers (readFilePath, readType, readControlPoints, readFieldList).</summary>
	internal static class UkOhINtaGIindsGxIcS
	{
		internal struct PrerecognizeState
		{
			/// <summary>Tokenizer the readers split a line with.</summary>
			public TGIS_Tokenizer fcu;
			/// <summary>Number of the line being read.</summary>
			public int UinnsNh0Z;
			/// <summary>Line being read.</summary>
			public string qKtPQjW3t;
		}
	}

	/// <summary>A field line of the TAB file's field list, as ReadFieldsStructure splits it.</summary>
	internal static class TabFieldList
	{
		internal struct FieldDef
		{
			/// <summary>Type name.</summary>
			public string dfs;
			/// <summary>Width ("" when not given).</summary>
			public string UinnsNh0Z;
			/// <summary>Decimals ("" when not given).</summary>
			public string qKtPQjW3t;
		}
	}
}
