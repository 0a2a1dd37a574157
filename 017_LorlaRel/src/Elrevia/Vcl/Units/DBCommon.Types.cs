namespace Elrevia.Vcl.Units
{
    using System;

    /// <summary>A set of SQL sections (TSQLToken values stSelect to stForUpdate), one bit per token ordinal.</summary>
    [Flags]
    public enum SqlSectionKind : int
    {
    }

    /// <summary>How NextSQLTokenEx cases the table and field names it returns.</summary>
    public enum IDENTIFIEROption : byte
    {
        idMixCase,
        idMakeLowerCase,
        idMakeUpperCase
    }

    /// <summary>NextSQLTokenEx's scanning state, shared with its helpers.</summary>
    public struct TokenScanState
    {
        public string Sql;
        public int TokenStart;
        public TSQLToken CurSection;
        public IDENTIFIEROption IdOption;
        public bool IsQualified;
    }
}
