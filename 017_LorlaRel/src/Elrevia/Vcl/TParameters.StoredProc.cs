namespace Elrevia.Vcl
{
  using Elrevia.Delphi;
  using System;
  using System.Runtime.CompilerServices;

  // TParameters.GetStoredProcParameters, missing from the first commit, written from its caller
  // InternalRefresh and its sibling GetParametersFromCommand: the parameters come from the provider's
  // procedure-parameter schema through the ADO interfaces (no ADO under Mono: the COM call fails and
  // the list stays empty, as a provider error leaves it).
  public partial class TParameters
  {
    // adSchemaProcedureParameters
    private const uint SchemaProcedureParameters = 26;

    // OLE DB's DBPARAMTYPE (input, input-output, output, return value) -> ADO's adParam* direction
    private static readonly uint[] ProcParameterDirection = { 0, 1, 3, 2, 4 };

    private static void GetStoredProcParameters(TParameters Self)
    {
      _Recordset schema;
      _Parameter N;
      _Command C = Self.Command.CommandObject;
      try
      {
        // Rows of the procedure named by the command text, in the provider's order; each gives a
        // parameter with an empty value.
        object[] restrictions = { Units.Variants.Unassigned(), Units.Variants.Unassigned(), Self.Command.CommandText };
        schema = Self.Command.ActiveConnection.OpenSchema(SchemaProcedureParameters, OleVariantHelper.op_Implicit(Units.Variants.VarArrayOf(restrictions)), Units.ADODB.EmptyParam);
        while ((short)schema.EOF == 0)
        {
          N = C.CreateParameter(Units.ADODB.VNibw8NJf(schema.Fields["PARAMETER_NAME"].Value),
            (uint)SchemaNumber(schema, "DATA_TYPE"), ProcParameterDirection[SchemaNumber(schema, "PARAMETER_TYPE")],
            SchemaNumber(schema, "CHARACTER_MAXIMUM_LENGTH"), Units.ADODB.EmptyParam);
          N.Precision = (byte)SchemaNumber(schema, "NUMERIC_PRECISION");
          N.NumericScale = (byte)SchemaNumber(schema, "NUMERIC_SCALE");
          if (Units.ADODB.chn(schema.Fields["IS_NULLABLE"].Value))
            N.Attributes = (int)Units.ADODB.b8Ty6R1q9[(int)TParameterAttribute.paNullable];
          Self.AddParameter().ParameterCache = N;
          schema.MoveNext();
        }
        schema.Close();
      }
      catch (System.Exception E)
      {
        object _RtlException = (E is RuntimeWrappedException) ? ((RuntimeWrappedException)E).WrappedException : E;
        Elrevia.Delphi.Units.System.ExceptObject = _RtlException;
        Elrevia.Delphi.Units.System.ExceptObject = null;
      }
    }

    /// <summary>A numeric column of the schema row; a null column gives 0.</summary>
    private static int SchemaNumber(_Recordset Schema, string Name)
    {
      object value = Schema.Fields[Name].Value;
      return (value == null || value is DBNull) ? 0 : Convert.ToInt32(value);
    }
  }
}
