/*
 * Holds record data for layer, layer-dimension, line, point, polygon and raster definitions as
 * value-type structs, six of which have a parseSingle method that copies values out of an array of
 * TGIS_FileSDTS_DDAField. Each parseSingle walks the fields in order and first normalises the
 * text: through GisFileSDTS.FormatAttributeValue when a Format is set, otherwise by trimming 'A'
 * values and skipping blank numeric ones. It then dispatches on DataType and matches the field
 * Name against a fixed set of constants to choose the member to set. Integer and real conversions
 * run inside try blocks, so one bad value is dropped without stopping the loop. The methods write
 * into both the struct and the caller's field array, and never clear members first, so values from
 * an earlier call persist.
 */
using AnsiChar = Elrevia.Delphi.AnsiChar;
namespace LorlaRel.NDK
{
    /// <summary>
    /// LayoutKind.Auto lets the runtime order these members freely, so the struct has no fixed
    /// memory layout for interop. Because it is a value type, parseSingle changes only the variable
    /// it is called on; calling it on a copy, such as a local taken from a collection or a readonly
    /// field, leaves the original unchanged.
    /// </summary>
    [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
    public struct TGIS_FileSDTS_LayerDef
    {
        /// <summary>
        /// Set by parseSingle from an 'A' field; like every member here it keeps its previous value
        /// when no matching field arrives.
        /// </summary>
        public System.String sMODN; // string
        /// <summary>
        /// Set only from an 'I' field whose text converts; a failed conversion leaves the earlier
        /// value, which is zero on a fresh struct.
        /// </summary>
        public System.Int32 iRCID; // integer
        /// <summary>
        /// This and the other text members below receive the value exactly as normalised before the
        /// switch: formatted, or trimmed when no Format was given.
        /// </summary>
        public System.String sCMNM; // string
        public System.String sLLBL; // string
        public System.String sCODE; // string
        public System.String sBMSK; // string
        public System.Int32 iNROW; // integer
        /// <summary>
        /// Integer members are filled only through the StrToInt chain in the 'I' case; a field of
        /// another DataType with a matching Name does not reach them.
        /// </summary>
        public System.Int32 iNCOL; // integer
        public System.Int32 iNPLA; // integer
        public System.Int32 iSORI; // integer
        public System.Int32 iSOCI; // integer
        public System.Int32 iSOPI; // integer
        public System.Int32 iRWOO; // integer
        public System.Int32 iCLOO; // integer
        public System.Int32 iPLOO; // integer
        public System.String sINTR; // string
        public System.String sCOMT; // string
        /// <summary>
        /// parseSingle never assigns ldeLDXT or erLATP, so on a default struct both stay null.
        /// </summary>
        public TGIS_FileSDTS_LayerDimExt[] ldeLDXT; // TGIS_FileSDTS_LayerDimExtArray
        public TGIS_FileSDTS_ExtRef[] erLATP; // TGIS_FileSDTS_ExtRefArray
        /// <summary>
        ///   Parse fields to get data for FileSDTS_LayerDef.
        /// </summary>
        /// <param name="_fields">
        ///   all the fields
        /// </param>
        public void parseSingle([System.Runtime.InteropServices.In] TGIS_FileSDTS_DDAField[] _fields)
        {
            {
                // Works in a single pass: index runs over every element, each field's Value is
                // normalised in place, and then its DataType and Name decide which member, if any,
                // receives it. A later field with the same Name overwrites an earlier one.
                int i;
                int last, index;

                int first = 0;
                // A null array is treated like an empty one: last becomes -1, the loop body never
                // runs, and the struct is left unchanged.
                if (_fields != null)
                    last = _fields.Length;
                else
                    last = 0;
                // last is the highest valid index because the loop bound below is inclusive; for
                // three fields it is 2, giving indexes 0, 1 and 2.
                last -= 1;

                for (index = first; index <= last; index++)
                {
                    i = index;
                    // A non-empty Format takes priority: the value is passed through
                    // FormatAttributeValue and written back into the caller's array, and the blank
                    // skip and trimming in the else branch do not apply to it.
                    if (!string.IsNullOrEmpty(_fields[i].Format))
                    {
                        _fields[i].Value = Units.GisFileSDTS.FormatAttributeValue(_fields[i].Value, 
                                                                                  _fields[i].Format);
                    }
                    else
                    {
                        // Without a Format, an 'I', 'R' or 'S' field whose text is empty after
                        // trimming is skipped before the switch, so it never reaches a numeric
                        // conversion. For example, Value "   " with DataType 'I' leaves iRCID at
                        // its prior value. The range R..S covers exactly those two letters.
                        if (((_fields[i].DataType == (AnsiChar)'I') ||
                             (((_fields[i].DataType >= (AnsiChar)'R') &&
                               (_fields[i].DataType <= (AnsiChar)'S')))
                            ) &&
                            (Elrevia.Vcl.Units.SysUtils.Trim(_fields[i].Value) == "")
                           )
                            continue;
                        // Text fields are trimmed inside the array itself, so the caller's field
                        // also loses its surrounding spaces; formatted 'A' fields are not trimmed
                        // here.
                        if (_fields[i].DataType == (AnsiChar)'A')
                            _fields[i].Value = Elrevia.Vcl.Units.SysUtils.Trim(_fields[i].Value);
                    }
                    // Only 'A' and 'I' have cases; a field of any other DataType, including 'R'
                    // and 'S', passes through the switch without effect.
                    switch (_fields[i].DataType)
                    {
                        case (AnsiChar)'A':
                            // Each branch compares a decoded constant with the field Name passed
                            // through bef. The chain stops at the first match, and a Name matching
                            // none of the constants is ignored.
                            if (TextHelpers.DecodeBase64Unicode("TQBPAEQATgA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                this.sMODN = _fields[i].Value;
                            else
                            if (TextHelpers.DecodeBase64Unicode("QwBPAE0AVAA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                this.sCOMT = _fields[i].Value;
                            else
                            if (TextHelpers.DecodeBase64Unicode("QwBNAE4ATQA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                this.sCMNM = _fields[i].Value;
                            else
                            if (TextHelpers.DecodeBase64Unicode("TABMAEIATAA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                this.sLLBL = _fields[i].Value;
                            else
                            if (TextHelpers.DecodeBase64Unicode("QwBPAEQARQA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                this.sCODE = _fields[i].Value;
                            else
                            if (TextHelpers.DecodeBase64Unicode("QgBNAFMASwA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                this.sBMSK = _fields[i].Value;
                            else
                            if (TextHelpers.DecodeBase64Unicode("SQBOAFQAUgA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                this.sINTR = _fields[i].Value;
                            break;
                        // One try block covers the whole chain, but only the first matching branch
                        // runs, so a conversion failure loses only that one field. With a Format
                        // set, a blank formatted value can reach StrToInt; if that throws, the
                        // catch drops it.
                        case (AnsiChar)'I':
                            try
                            {
                                if (TextHelpers.DecodeBase64Unicode("UgBDAEkARAA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                    this.iRCID = Elrevia.Vcl.Units.SysUtils.StrToInt(_fields[i].Value);
                                else
                                if (TextHelpers.DecodeBase64Unicode("") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                    this.iNROW = Elrevia.Vcl.Units.SysUtils.StrToInt(_fields[i].Value);
                                else
                                if (TextHelpers.DecodeBase64Unicode("TgBDAE8ATAA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                    this.iNCOL = Elrevia.Vcl.Units.SysUtils.StrToInt(_fields[i].Value);
                                else
                                if (TextHelpers.DecodeBase64Unicode("TgBQAEwAQQA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                    this.iNPLA = Elrevia.Vcl.Units.SysUtils.StrToInt(_fields[i].Value);
                                else
                                if (TextHelpers.DecodeBase64Unicode("UwBPAFIASQA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                    this.iSORI = Elrevia.Vcl.Units.SysUtils.StrToInt(_fields[i].Value);
                                else
                                if (TextHelpers.DecodeBase64Unicode("UwBPAEMASQA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                    this.iSOCI = Elrevia.Vcl.Units.SysUtils.StrToInt(_fields[i].Value);
                                else
                                if (TextHelpers.DecodeBase64Unicode("UwBPAFAASQA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                    this.iSOPI = Elrevia.Vcl.Units.SysUtils.StrToInt(_fields[i].Value);
                                else
                                if (TextHelpers.DecodeBase64Unicode("UgBXAE8ATwA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                    this.iRWOO = Elrevia.Vcl.Units.SysUtils.StrToInt(_fields[i].Value);
                                else
                                if (TextHelpers.DecodeBase64Unicode("") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                    this.iCLOO = Elrevia.Vcl.Units.SysUtils.StrToInt(_fields[i].Value);
                                else
                                if (TextHelpers.DecodeBase64Unicode("UABMAE8ATwA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                    this.iPLOO = Elrevia.Vcl.Units.SysUtils.StrToInt(_fields[i].Value);
                            }
                            catch (System.Exception e)
                            {
                                // A thrown object that is not an Exception arrives wrapped in
                                // RuntimeWrappedException, and unwrapping yields the object
                                // itself. It is stored into baf and then cleared at once, so the
                                // error goes no further and the loop moves on to the next field.
                                var exception = e is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)e).WrappedException : e;
                                Elrevia.Delphi.Units.System.baf = exception;
                                Elrevia.Delphi.Units.System.baf = null;
                            }
                            break;
                    }
                }
            }
        }
    }

    /// <summary>
    /// Record with one text and three integer members, filled by a parseSingle that takes the same
    /// normalise-then-dispatch steps as the layer definition.
    /// </summary>
    [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
    public struct TGIS_FileSDTS_LayerDimExt
    {
        /// <summary>
        /// The three integers are set only through StrToInt in the 'I' case; a failed or missing
        /// field leaves each one as it was.
        /// </summary>
        public System.Int32 iDEXT; // integer
        public System.Int32 iSODM; // integer
        public System.Int32 iDTOO; // integer
        public System.String sDINR; // string
        /// <summary>
        ///   Parse fields to get data for FileSDTS_LayerDimExt.
        /// </summary>
        /// <param name="_fields">
        ///   all the fields
        /// </param>
        public void parseSingle([System.Runtime.InteropServices.In] TGIS_FileSDTS_DDAField[] _fields)
        {
            {
                // The loop and its normalising steps match TGIS_FileSDTS_LayerDef.parseSingle;
                // only the set of names and target members differs.
                int i;
                int last, index;

                int first = 0;
                // As in the other structs, null and empty arrays both leave last at -1 and skip
                // the loop.
                if (_fields != null)
                    last = _fields.Length;
                else
                    last = 0;
                last -= 1;

                for (index = first; index <= last; index++)
                {
                    i = index;
                    // A formatted value is written back into the caller's array before the switch
                    // uses it.
                    if (!string.IsNullOrEmpty(_fields[i].Format))
                    {
                        _fields[i].Value = Units.GisFileSDTS.FormatAttributeValue(_fields[i].Value, 
                                                                                  _fields[i].Format);
                    }
                    else
                    {
                        // Blank numeric text with no Format is passed over, so iDEXT, iDTOO and
                        // iSODM keep their earlier values rather than failing a conversion.
                        if (((_fields[i].DataType == (AnsiChar)'I') ||
                             (((_fields[i].DataType >= (AnsiChar)'R') &&
                               (_fields[i].DataType <= (AnsiChar)'S')))
                            ) &&
                            (Elrevia.Vcl.Units.SysUtils.Trim(_fields[i].Value) == "")
                           )
                            continue;
                        // Only unformatted text fields are trimmed; sDINR therefore receives
                        // formatted text unchanged.
                        if (_fields[i].DataType == (AnsiChar)'A')
                            _fields[i].Value = Elrevia.Vcl.Units.SysUtils.Trim(_fields[i].Value);
                    }
                    // Types other than 'A' and 'I' have no case and are ignored.
                    switch (_fields[i].DataType)
                    {
                        case (AnsiChar)'A':
                            // A single name test; any other 'A' field leaves the struct unchanged.
                            if (TextHelpers.DecodeBase64Unicode("RABJAE4AUgA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                this.sDINR = _fields[i].Value;
                            break;
                        case (AnsiChar)'I':
                            try
                            {
                                // The tests run in the order iDEXT, iDTOO, iSODM rather than in
                                // member order; as only one branch can match a given Name, the
                                // order does not change which member is set.
                                if (TextHelpers.DecodeBase64Unicode("RABFAFgAVAA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                    this.iDEXT = Elrevia.Vcl.Units.SysUtils.StrToInt(_fields[i].Value);
                                else
                                if (TextHelpers.DecodeBase64Unicode("RABUAE8ATwA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                    this.iDTOO = Elrevia.Vcl.Units.SysUtils.StrToInt(_fields[i].Value);
                                else
                                if (TextHelpers.DecodeBase64Unicode("UwBPAEQATQA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                    this.iSODM = Elrevia.Vcl.Units.SysUtils.StrToInt(_fields[i].Value);
                            }
                            catch (System.Exception e)
                            {
                                // Unwraps a thrown object that is not an Exception, then stores
                                // and clears baf, so a bad integer is dropped and parsing goes on.
                                var exception = e is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)e).WrappedException : e;
                                Elrevia.Delphi.Units.System.baf = exception;
                                Elrevia.Delphi.Units.System.baf = null;
                            }
                            break;
                    }
                }
            }
        }
    }

    /// <summary>
    /// Line record. parseSingle fills only sMODN, iRCID and sOBRP; the ExtRef members and the
    /// saSADR array are never assigned by it.
    /// </summary>
    [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
    public struct TGIS_FileSDTS_Line
    {
        public System.String sMODN; // string
        public System.Int32 iRCID; // integer
        /// <summary>
        /// Text member taken from an 'A' field, trimmed unless a Format was applied.
        /// </summary>
        public System.String sOBRP; // string
        public TGIS_FileSDTS_ExtRef erATID; // TGIS_FileSDTS_ExtRef
        public TGIS_FileSDTS_ExtRef erPIDL; // TGIS_FileSDTS_ExtRef
        public TGIS_FileSDTS_ExtRef erPIDR; // TGIS_FileSDTS_ExtRef
        public TGIS_FileSDTS_ExtRef erSNID; // TGIS_FileSDTS_ExtRef
        public TGIS_FileSDTS_ExtRef erENID; // TGIS_FileSDTS_ExtRef
        public TGIS_FileSDTS_ExtRef erCCID; // TGIS_FileSDTS_ExtRef
        /// <summary>
        /// Array of spatial addresses; it stays null on a default struct, since parseSingle does
        /// not set it.
        /// </summary>
        public TGIS_FileSDTS_SpatialAddr[] saSADR; // TGIS_FileSDTS_SpatialAddrArray
        public TGIS_FileSDTS_ExtRef erCPID; // TGIS_FileSDTS_ExtRef
        public TGIS_FileSDTS_ExtRef erRPID; // TGIS_FileSDTS_ExtRef
        /// <summary>
        ///   Parse fields to get data for FileSDTS_Line.
        /// </summary>
        /// <param name="_fields">
        ///   all the fields
        /// </param>
        public void parseSingle([System.Runtime.InteropServices.In] TGIS_FileSDTS_DDAField[] _fields)
        {
            {
                // Same single pass over the fields as in the layer definition, with two text names
                // and one integer name.
                int i;
                int last, index;

                int first = 0;
                // A null field array counts as empty, so the loop does not run.
                if (_fields != null)
                    last = _fields.Length;
                else
                    last = 0;
                last -= 1;

                for (index = first; index <= last; index++)
                {
                    i = index;
                    // With a Format, the value is reformatted and stored back into _fields before
                    // dispatch.
                    if (!string.IsNullOrEmpty(_fields[i].Format))
                    {
                        _fields[i].Value = Units.GisFileSDTS.FormatAttributeValue(_fields[i].Value, 
                                                                                  _fields[i].Format);
                    }
                    else
                    {
                        // An unformatted blank 'I', 'R' or 'S' value is skipped; for a Line this
                        // matters only for iRCID.
                        if (((_fields[i].DataType == (AnsiChar)'I') ||
                             (((_fields[i].DataType >= (AnsiChar)'R') &&
                               (_fields[i].DataType <= (AnsiChar)'S')))
                            ) &&
                            (Elrevia.Vcl.Units.SysUtils.Trim(_fields[i].Value) == "")
                           )
                            continue;
                        // Trimming changes the caller's array as well as the value copied into
                        // sMODN or sOBRP.
                        if (_fields[i].DataType == (AnsiChar)'A')
                            _fields[i].Value = Elrevia.Vcl.Units.SysUtils.Trim(_fields[i].Value);
                    }
                    // Only 'A' and 'I' fields can change this struct.
                    switch (_fields[i].DataType)
                    {
                        case (AnsiChar)'A':
                            // First-match chain on the Name passed through bef; unmatched names
                            // are ignored.
                            if (TextHelpers.DecodeBase64Unicode("TQBPAEQATgA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                this.sMODN = _fields[i].Value;
                            else
                            if (TextHelpers.DecodeBase64Unicode("TwBCAFIAUAA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                this.sOBRP = _fields[i].Value;
                            break;
                        case (AnsiChar)'I':
                            try
                            {
                                // If StrToInt fails, iRCID keeps its previous value.
                                if (TextHelpers.DecodeBase64Unicode("UgBDAEkARAA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                    this.iRCID = Elrevia.Vcl.Units.SysUtils.StrToInt(_fields[i].Value);
                            }
                            catch (System.Exception e)
                            {
                                // The error is unwrapped, stored into baf and then cleared, and
                                // the loop continues with the next field.
                                var exception = e is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)e).WrappedException : e;
                                Elrevia.Delphi.Units.System.baf = exception;
                                Elrevia.Delphi.Units.System.baf = null;
                            }
                            break;
                    }
                }
            }
        }
    }

    /// <summary>
    /// Point record. parseSingle fills sMODN, iRCID, sOBRP and sATLB; the spatial-address and
    /// ExtRef members are left as they were.
    /// </summary>
    [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
    public struct TGIS_FileSDTS_Point
    {
        public System.String sMODN; // string
        public System.Int32 iRCID; // integer
        public System.String sOBRP; // string
        /// <summary>
        /// Not set by parseSingle; it holds whatever the struct had before.
        /// </summary>
        public TGIS_FileSDTS_SpatialAddr saSADR; // TGIS_FileSDTS_SpatialAddr
        public TGIS_FileSDTS_ExtRef erATID; // TGIS_FileSDTS_ExtRef
        public TGIS_FileSDTS_ExtRef erLNID; // TGIS_FileSDTS_ExtRef
        public TGIS_FileSDTS_ExtRef erARID; // TGIS_FileSDTS_ExtRef
        public TGIS_FileSDTS_ExtRef erCPID; // TGIS_FileSDTS_ExtRef
        public TGIS_FileSDTS_ExtRef erRPID; // TGIS_FileSDTS_ExtRef
        public TGIS_FileSDTS_ExtRef erOSAD; // TGIS_FileSDTS_ExtRef
        public TGIS_FileSDTS_ExtRef erPAID; // TGIS_FileSDTS_ExtRef
        /// <summary>
        /// The only text member here beyond the two shared with Line and Polygon, matched in the
        /// third branch of the 'A' chain.
        /// </summary>
        public System.String sATLB; // string
        /// <summary>
        /// Also not assigned by parseSingle.
        /// </summary>
        public TGIS_FileSDTS_SpatialAddr saSSAD; // TGIS_FileSDTS_SpatialAddr
        /// <summary>
        ///   Parse fields to get data for FileSDTS_Point.
        /// </summary>
        /// <param name="_fields">
        ///   all the fields
        /// </param>
        public void parseSingle([System.Runtime.InteropServices.In] TGIS_FileSDTS_DDAField[] _fields)
        {
            {
                // Follows the same per-field sequence: normalise the Value, then match DataType
                // and Name.
                int i;
                int last, index;

                int first = 0;
                // Null or empty input leaves last at -1, so the struct is unchanged.
                if (_fields != null)
                    last = _fields.Length;
                else
                    last = 0;
                last -= 1;

                for (index = first; index <= last; index++)
                {
                    i = index;
                    // A set Format sends the value through FormatAttributeValue, and the result
                    // replaces Value in the array.
                    if (!string.IsNullOrEmpty(_fields[i].Format))
                    {
                        _fields[i].Value = Units.GisFileSDTS.FormatAttributeValue(_fields[i].Value, 
                                                                                  _fields[i].Format);
                    }
                    else
                    {
                        // Without a Format, a blank integer or real value is skipped before the
                        // switch.
                        if (((_fields[i].DataType == (AnsiChar)'I') ||
                             (((_fields[i].DataType >= (AnsiChar)'R') &&
                               (_fields[i].DataType <= (AnsiChar)'S')))
                            ) &&
                            (Elrevia.Vcl.Units.SysUtils.Trim(_fields[i].Value) == "")
                           )
                            continue;
                        // Unformatted text is trimmed in place before being copied into a member.
                        if (_fields[i].DataType == (AnsiChar)'A')
                            _fields[i].Value = Elrevia.Vcl.Units.SysUtils.Trim(_fields[i].Value);
                    }
                    // Fields of types other than 'A' and 'I' are ignored.
                    switch (_fields[i].DataType)
                    {
                        case (AnsiChar)'A':
                            // Three names are tested in order; the first match sets its member and
                            // the rest are skipped.
                            if (TextHelpers.DecodeBase64Unicode("TQBPAEQATgA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                this.sMODN = _fields[i].Value;
                            else
                            if (TextHelpers.DecodeBase64Unicode("TwBCAFIAUAA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                this.sOBRP = _fields[i].Value;
                            else
                            if (TextHelpers.DecodeBase64Unicode("QQBUAEwAQgA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                this.sATLB = _fields[i].Value;
                            break;
                        case (AnsiChar)'I':
                            try
                            {
                                // Only iRCID is parsed as an integer for a point.
                                if (TextHelpers.DecodeBase64Unicode("UgBDAEkARAA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                    this.iRCID = Elrevia.Vcl.Units.SysUtils.StrToInt(_fields[i].Value);
                            }
                            catch (System.Exception e)
                            {
                                // A failed conversion is swallowed after baf is set and cleared,
                                // so the loop carries on.
                                var exception = e is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)e).WrappedException : e;
                                Elrevia.Delphi.Units.System.baf = exception;
                                Elrevia.Delphi.Units.System.baf = null;
                            }
                            break;
                    }
                }
            }
        }
    }

    /// <summary>
    /// Plain pair with no parsing method: a TGIS_Point together with the attribute definitions that
    /// go with it.
    /// </summary>
    [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
    public struct TGIS_FileSDTS_Point_TVP
    {
        /// <summary>
        /// Both members start as default values and are set only by the code that builds the pair.
        /// </summary>
        public TGIS_Point Ptg; // TGIS_Point
        /// <summary>
        /// Null on a default struct until an array is assigned.
        /// </summary>
        public TGIS_FileSDTS_AttribDef[] Attr; // TGIS_FileSDTS_AttribDefTArray
    }

    /// <summary>
    /// Polygon record. parseSingle fills only sMODN, iRCID and sOBRP, and the five ExtRef members
    /// are never assigned by it.
    /// </summary>
    [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
    public struct TGIS_FileSDTS_Polygon
    {
        public System.String sMODN; // string
        public System.Int32 iRCID; // integer
        public System.String sOBRP; // string
        /// <summary>
        /// Left untouched by parseSingle, like the other ExtRef members below.
        /// </summary>
        public TGIS_FileSDTS_ExtRef erATID; // TGIS_FileSDTS_ExtRef
        public TGIS_FileSDTS_ExtRef erRFID; // TGIS_FileSDTS_ExtRef
        public TGIS_FileSDTS_ExtRef erCHID; // TGIS_FileSDTS_ExtRef
        public TGIS_FileSDTS_ExtRef erCPID; // TGIS_FileSDTS_ExtRef
        public TGIS_FileSDTS_ExtRef erRPID; // TGIS_FileSDTS_ExtRef
        /// <summary>
        ///   Parse fields to get data for FileSDTS_Polygon.
        /// </summary>
        /// <param name="_fields">
        ///   all the fields
        /// </param>
        public void parseSingle([System.Runtime.InteropServices.In] TGIS_FileSDTS_DDAField[] _fields)
        {
            {
                // The same normalise-then-dispatch loop as the Line record, over the same three
                // names.
                int i;
                int last, index;

                int first = 0;
                // Null input takes the same path as an empty array: no iterations.
                if (_fields != null)
                    last = _fields.Length;
                else
                    last = 0;
                last -= 1;

                for (index = first; index <= last; index++)
                {
                    i = index;
                    // Formatting, when requested, overwrites the array element's Value before
                    // dispatch.
                    if (!string.IsNullOrEmpty(_fields[i].Format))
                    {
                        _fields[i].Value = Units.GisFileSDTS.FormatAttributeValue(_fields[i].Value, 
                                                                                  _fields[i].Format);
                    }
                    else
                    {
                        // Blank unformatted numeric text is passed over, so iRCID is not reset by
                        // an empty field.
                        if (((_fields[i].DataType == (AnsiChar)'I') ||
                             (((_fields[i].DataType >= (AnsiChar)'R') &&
                               (_fields[i].DataType <= (AnsiChar)'S')))
                            ) &&
                            (Elrevia.Vcl.Units.SysUtils.Trim(_fields[i].Value) == "")
                           )
                            continue;
                        // Unformatted text is trimmed in the array before it reaches sMODN or
                        // sOBRP.
                        if (_fields[i].DataType == (AnsiChar)'A')
                            _fields[i].Value = Elrevia.Vcl.Units.SysUtils.Trim(_fields[i].Value);
                    }
                    // Only the 'A' and 'I' cases act.
                    switch (_fields[i].DataType)
                    {
                        case (AnsiChar)'A':
                            // A Name that matches neither constant leaves both text members
                            // unchanged.
                            if (TextHelpers.DecodeBase64Unicode("TQBPAEQATgA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                this.sMODN = _fields[i].Value;
                            else
                            if (TextHelpers.DecodeBase64Unicode("TwBCAFIAUAA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                this.sOBRP = _fields[i].Value;
                            break;
                        case (AnsiChar)'I':
                            try
                            {
                                // iRCID is the only integer read here; if the conversion fails,
                                // the old value stays.
                                if (TextHelpers.DecodeBase64Unicode("UgBDAEkARAA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                    this.iRCID = Elrevia.Vcl.Units.SysUtils.StrToInt(_fields[i].Value);
                            }
                            catch (System.Exception e)
                            {
                                // The exception is unwrapped, stored into baf and then cleared, so
                                // the loop continues.
                                var exception = e is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)e).WrappedException : e;
                                Elrevia.Delphi.Units.System.baf = exception;
                                Elrevia.Delphi.Units.System.baf = null;
                            }
                            break;
                    }
                }
            }
        }
    }

    /// <summary>
    /// Raster definition record. parseSingle fills its text members, six integers and dASPR; the
    /// ExtRef members and the arrays of dimension extents, doubles and references are never
    /// assigned by it.
    /// </summary>
    [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
    public struct TGIS_FileSDTS_RasterDef
    {
        public System.String sMODN; // string
        public System.Int32 iRCID; // integer
        public System.String sOBRP; // string
        public System.String sCSCD; // string
        public System.String sAQMD; // string
        public System.String sAQDT; // string
        public System.String sCOMT; // string
        public System.String sDEFI; // string
        public System.String sCMPR; // string
        public System.String sCMMD; // string
        public System.String sDCOM; // string
        public System.String sMETH; // string
        public System.Int32 iRWXT; // integer
        public System.Int32 iCLXT; // integer
        public System.Int32 iPLXT; // integer
        public System.String sSCOR; // string
        public System.String sSCPT; // string
        public System.String sTIDX; // string
        public System.String sTIFT; // string
        public System.String sTIDS; // string
        public System.Int32 iALTN; // integer
        public System.String sFSCN; // string
        /// <summary>
        /// The only member parsed as a real number, through DotStrToFloat in the 'R' case.
        /// </summary>
        public System.Double dASPR; // double
        public System.Int32 iNLAY; // integer
        public TGIS_FileSDTS_ExtRef erISID; // TGIS_FileSDTS_ExtRef
        /// <summary>
        /// Null on a default struct; parseSingle does not build this array.
        /// </summary>
        public TGIS_FileSDTS_RasterDimExt[] rdeRDXT; // TGIS_FileSDTS_RasterDimExtArray
        public TGIS_FileSDTS_SpatialAddr saSADR; // TGIS_FileSDTS_SpatialAddr
        /// <summary>
        /// dXXLB, dYXLB and dZXLB are not filled by parseSingle.
        /// </summary>
        public System.Double[] dXXLB; // TGIS_Doubles
        public System.Double[] dYXLB; // TGIS_Doubles
        public System.Double[] dZXLB; // TGIS_Doubles
        public TGIS_FileSDTS_ExtRef[] erLYID; // TGIS_FileSDTS_ExtRefArray
        public TGIS_FileSDTS_ExtRef[] erRATP; // TGIS_FileSDTS_ExtRefArray
        /// <summary>
        /// Like erLYID and erRATP, left unchanged by parseSingle.
        /// </summary>
        public TGIS_FileSDTS_ExtRef[] erCPID; // TGIS_FileSDTS_ExtRefArray
        /// <summary>
        ///   Parse fields to get data for FileSDTS_RasterDef.
        /// </summary>
        /// <param name="_fields">
        ///   all the fields
        /// </param>
        public void parseSingle([System.Runtime.InteropServices.In] TGIS_FileSDTS_DDAField[] _fields)
        {
            {
                // The same pass as in the other structs, with a longer name chain and an extra
                // case for real values.
                int i;
                int last, index;

                int first = 0;
                // A null array is handled like an empty one.
                if (_fields != null)
                    last = _fields.Length;
                else
                    last = 0;
                last -= 1;

                for (index = first; index <= last; index++)
                {
                    i = index;
                    // Formatted values replace Value in the caller's array before the switch reads
                    // them.
                    if (!string.IsNullOrEmpty(_fields[i].Format))
                    {
                        _fields[i].Value = Units.GisFileSDTS.FormatAttributeValue(_fields[i].Value, 
                                                                                  _fields[i].Format);
                    }
                    else
                    {
                        // This check also covers 'R', so an unformatted blank dASPR field is
                        // skipped instead of reaching DotStrToFloat.
                        if (((_fields[i].DataType == (AnsiChar)'I') ||
                             (((_fields[i].DataType >= (AnsiChar)'R') &&
                               (_fields[i].DataType <= (AnsiChar)'S')))
                            ) &&
                            (Elrevia.Vcl.Units.SysUtils.Trim(_fields[i].Value) == "")
                           )
                            continue;
                        // Unformatted text is trimmed in place before any of the sixteen text
                        // members receives it.
                        if (_fields[i].DataType == (AnsiChar)'A')
                            _fields[i].Value = Elrevia.Vcl.Units.SysUtils.Trim(_fields[i].Value);
                    }
                    // Unlike the other structs, this switch also handles 'R'; 'S' and any other
                    // type still have no case.
                    switch (_fields[i].DataType)
                    {
                        case (AnsiChar)'A':
                            // Sixteen names are tested in order and the first match sets its
                            // member; a Name matching none of them changes nothing.
                            if (TextHelpers.DecodeBase64Unicode("TQBPAEQATgA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                this.sMODN = _fields[i].Value;
                            else
                            if (TextHelpers.DecodeBase64Unicode("TwBCAFIAUAA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                this.sOBRP = _fields[i].Value;
                            else
                            if (TextHelpers.DecodeBase64Unicode("QwBTAEMARAA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                this.sCSCD = _fields[i].Value;
                            else
                            if (TextHelpers.DecodeBase64Unicode("QQBRAE0ARAA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                this.sAQMD = _fields[i].Value;
                            else
                            if (TextHelpers.DecodeBase64Unicode("QwBPAE0AVAA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                this.sCOMT = _fields[i].Value;
                            else
                            if (TextHelpers.DecodeBase64Unicode("RABFAEYASQA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                this.sDEFI = _fields[i].Value;
                            else
                            if (TextHelpers.DecodeBase64Unicode("QwBNAFAAUgA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                this.sCMPR = _fields[i].Value;
                            else
                            if (TextHelpers.DecodeBase64Unicode("QwBNAE0ARAA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                this.sCMMD = _fields[i].Value;
                            else
                            if (TextHelpers.DecodeBase64Unicode("RABDAE8ATQA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                this.sDCOM = _fields[i].Value;
                            else
                            if (TextHelpers.DecodeBase64Unicode("TQBFAFQASAA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                this.sMETH = _fields[i].Value;
                            else
                            if (TextHelpers.DecodeBase64Unicode("UwBDAE8AUgA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                this.sSCOR = _fields[i].Value;
                            else
                            if (TextHelpers.DecodeBase64Unicode("UwBDAFAAVAA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                this.sSCPT = _fields[i].Value;
                            else
                            if (TextHelpers.DecodeBase64Unicode("VABJAEQAWAA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                this.sTIDX = _fields[i].Value;
                            else
                            if (TextHelpers.DecodeBase64Unicode("VABJAEYAVAA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                this.sTIFT = _fields[i].Value;
                            else
                            if (TextHelpers.DecodeBase64Unicode("VABJAEQAUwA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                this.sTIDS = _fields[i].Value;
                            else
                            if (TextHelpers.DecodeBase64Unicode("RgBTAEMATgA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                this.sFSCN = _fields[i].Value;
                            break;
                        case (AnsiChar)'I':
                            try
                            {
                                // Six integer names share one try block; since only the first
                                // matching branch runs, a bad value loses just that field.
                                if (TextHelpers.DecodeBase64Unicode("UgBDAEkARAA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                    this.iRCID = Elrevia.Vcl.Units.SysUtils.StrToInt(_fields[i].Value);
                                else
                                if (TextHelpers.DecodeBase64Unicode("UgBXAFgAVAA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                    this.iRWXT = Elrevia.Vcl.Units.SysUtils.StrToInt(_fields[i].Value);
                                else
                                if (TextHelpers.DecodeBase64Unicode("QwBMAFgAVAA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                    this.iCLXT = Elrevia.Vcl.Units.SysUtils.StrToInt(_fields[i].Value);
                                else
                                if (TextHelpers.DecodeBase64Unicode("UABMAFgAVAA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                    this.iPLXT = Elrevia.Vcl.Units.SysUtils.StrToInt(_fields[i].Value);
                                else
                                if (TextHelpers.DecodeBase64Unicode("QQBMAFQATgA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                    this.iALTN = Elrevia.Vcl.Units.SysUtils.StrToInt(_fields[i].Value);
                                else
                                if (TextHelpers.DecodeBase64Unicode("TgBMAEEAWQA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                    this.iNLAY = Elrevia.Vcl.Units.SysUtils.StrToInt(_fields[i].Value);
                            }
                            catch (System.Exception e)
                            {
                                // After the unwrap, baf is set and cleared, so integer errors
                                // never stop the loop.
                                var exception = e is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)e).WrappedException : e;
                                Elrevia.Delphi.Units.System.baf = exception;
                                Elrevia.Delphi.Units.System.baf = null;
                            }
                            break;
                        // Real values get their own try block, so a failed conversion leaves only
                        // dASPR unchanged.
                        case (AnsiChar)'R':
                            try
                            {
                                // Only one real-valued name is recognised; other 'R' fields are
                                // ignored.
                                if (TextHelpers.DecodeBase64Unicode("QQBTAFAAUgA=") == Elrevia.Delphi.Units.System.bef(_fields[i].Name))
                                    this.dASPR = Units.GisDefs.DotStrToFloat(_fields[i].Value);
                            }
                            catch (System.Exception e)
                            {
                                // The same unwrap and discard as for integers: the error is
                                // dropped and parsing continues with the next field.
                                var exception = e is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)e).WrappedException : e;
                                Elrevia.Delphi.Units.System.baf = exception;
                                Elrevia.Delphi.Units.System.baf = null;
                            }
                            break;
                    }
                }
            }
        }
    }
}
