/*
 * Turns a tree of TExprNode objects (fields, constants, operators and function calls) into one
 * flat byte buffer. NewNode and NewCompareNode build the tree and push every node onto the FNodes
 * list, so Dispose can free them all later. GetFilterData starts a 10-byte header, walks the tree
 * through PutExprNode and then fills in the header. Nodes are inserted into a node area that
 * follows the header, while constant and name bytes are appended to a data area at the end. Each
 * node refers to its operands and data by offsets into those two areas.
 */
using Elrevia.Delphi;
using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Elrevia.Vcl
{
	/// <summary>
	/// Node offsets count from the end of the 10-byte header, and data offsets count from the start
	/// of the data area, so inserting a node keeps existing offsets valid.
	/// </summary>
	[TUnitName("Elrevia.Vcl.DBCommon")]
	public class TFilterExpr : IDisposable
	{
		/// <summary>
		/// Class-reference object for TFilterExpr, so callers can create instances through a
		/// reference rather than the constructor.
		/// </summary>
		[ComVisible(false)]
		[CLSCompliant(false)]
		public class mx : ClassRef
		{
			/// <summary>
			/// Shared instance built once by the static constructor.
			/// </summary>
			public static mx bwx;

			/// <summary>
			/// Records TFilterExpr's type handle as the instance type this reference creates.
			/// </summary>
			public mx()
			{
				FInstanceTypeHandle = typeof(TFilterExpr).TypeHandle;
			}

			/// <summary>
			/// Creates the shared instance and then forces TFilterExpr's own static constructor to
			/// run.
			/// </summary>
			static mx()
			{
				bwx = new mx();
				RuntimeHelpers.RunClassConstructor(typeof(TFilterExpr).TypeHandle);
			}

			/// <summary>
			/// Clones FieldMap, then passes it to the TFilterExpr constructor, which clones it
			/// again and keeps only its first 42 bytes.
			/// </summary>
			public virtual object akz(TDataSet DataSet, TFilterOptions Options, TParserOptions ParseOptions, [In] string FieldName, TBits DepFields, byte[] FieldMap)
			{
				if (FieldMap != null)
				{
					FieldMap = (byte[])FieldMap.Clone();
				}
				object result = new TFilterExpr(DataSet, Options, ParseOptions, FieldName, DepFields, FieldMap);
				return result;
			}
		}

		internal TDataSet FDataSet;

		/// <summary>
		/// Indexed by the TFieldType ordinal, it gives the type code that PutConstNode writes as
		/// operand 0 of every constant node.
		/// </summary>
		internal byte[] FFieldMap;

		internal TFilterOptions FOptions;

		internal TParserOptions FParserOptions;

		/// <summary>
		/// Head of a singly linked list, through FNext, of every node made by NewNode, newest
		/// first; Dispose walks it.
		/// </summary>
		internal TExprNode FNodes;

		/// <summary>
		/// Header, then node area, then data area; it is reallocated on every InsertSpace.
		/// </summary>
		internal byte[] FExprBuffer;

		/// <summary>
		/// Bytes in use in FExprBuffer, including the 10-byte header.
		/// </summary>
		internal int FExprBufSize;

		/// <summary>
		/// Length of the node area; the next node is inserted at offset 10 + FExprNodeSize.
		/// </summary>
		internal int FExprNodeSize;

		/// <summary>
		/// Length of the data area; it is the offset returned for the next PutData.
		/// </summary>
		internal int FExprDataSize;

		internal string FFieldName;

		/// <summary>
		/// Bit FieldNo - 1 is set for each field resolved while poFieldDepend is on.
		/// </summary>
		internal TBits FDependentFields;

		protected internal bool Disposed_;

		/// <summary>
		/// Makes sure the DBCommon unit's static state is set up before this class is used.
		/// </summary>
		static TFilterExpr()
		{
			RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.DBCommon).TypeHandle);
		}

		/// <summary>
		/// Only the first 42 entries of FieldMap are kept, in a private copy; the other arguments
		/// are stored as given.
		/// </summary>
		public TFilterExpr(TDataSet DataSet, TFilterOptions Options, TParserOptions ParseOptions, [In] string FieldName, TBits DepFields, byte[] FieldMap)
		{
			if (FieldMap != null)
			{
				FieldMap = (byte[])FieldMap.Clone();
			}
			FFieldMap = new byte[42];
			Array.Copy(FieldMap, FFieldMap, 42);
			FDataSet = DataSet;
			FOptions = Options;
			FFieldName = FieldName;
			FParserOptions = ParseOptions;
			FDependentFields = DepFields;
		}

		/// <summary>
		/// Copies data into FExprBuffer starting at position and moves position past it; null data
		/// writes nothing and leaves position unchanged.
		/// </summary>
		internal void PutBytes(ref int position, byte[] data)
		{
			int length = (data != null) ? data.Length : 0;
			for (int i = 0; i < length; i++)
			{
				FExprBuffer[position + i] = data[i];
			}
			position += length;
		}

		/// <summary>
		/// Resolves the node's field name through FieldFromName. Only data and internal-calc fields
		/// are accepted; any other kind raises a database error naming the field.
		/// </summary>
		internal TField FieldFromNode(TExprNode node)
		{
			TField tField = FieldFromName(Elrevia.Vcl.Units.Variants.VarToStr(node.FData));
			switch (tField.FieldKind)
			{
			case TFieldKind.fkData:
			case TFieldKind.fkInternalCalc:
				return tField;
			default:
				Elrevia.Vcl.Units.Db.DatabaseErrorFmt(Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.DBConsts), cs.akt("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBFAHgAcAByAEIAYQBkAEYAaQBlAGwAZAA=")), new object[1]
				{
					tField.FieldName
				}, null);
				return tField;
			}
		}

		/// <summary>
		/// Grows the buffer by size bytes, copying the old contents. It then moves every byte from
		/// position onward up by size, working from the top down so the overlapping move loses
		/// nothing. It returns position, where the caller can write. For example, with a 30-byte
		/// buffer, InsertSpace(24, 14) yields 44 bytes, with the old bytes 24..29 now at 38..43.
		/// </summary>
		internal int InsertSpace(int position, int size)
		{
			int newSize = FExprBufSize + size;
			byte[] oldBuffer = FExprBuffer;
			byte[] newBuffer = new byte[Math.Max(0, newSize)];
			if (newSize > 0 && oldBuffer != null)
			{
				Array.Copy(oldBuffer, newBuffer, Math.Min(oldBuffer.Length, newSize));
			}
			FExprBuffer = newBuffer;
			for (int i = FExprBufSize - 1; i >= position; i--)
			{
				FExprBuffer[i + size] = FExprBuffer[i];
			}
			FExprBufSize += size;
			return position;
		}

		/// <summary>
		/// Converts the value to BCD, normalizes it to precision 32 with the given number of
		/// decimals, and stores 18 bytes as an ftBCD constant.
		/// </summary>
		internal int PutBCD([In][Variant] object value, int decimals)
		{
			TBcd tBcd = Elrevia.Vcl.Units.FMTBcd.VarToBcd(value);
			tBcd.CloneDigits();
			tBcd = tBcd.Normalize(32, (ushort)decimals);
			tBcd.CloneDigits();
			int result = PutConstNode(TFieldType.ftBCD, TBcd.ToBytes(tBcd), 18);
			return result;
		}

		/// <summary>
		/// Stores the value as an ftBCD constant without normalizing it; decimals is not used.
		/// </summary>
		internal int PutFMTBCD([In][Variant] object value, int decimals)
		{
			int result = PutConstNode(TFieldType.ftBCD, TBcd.ToBytes(Elrevia.Vcl.Units.FMTBcd.VarToBcd(value)), 18);
			return result;
		}

		/// <summary>
		/// True is stored as the 16-bit value -1 and false as 0, in 2 bytes.
		/// </summary>
		internal int PutBoolean([In][Variant] object value)
		{
			short flag = (short)(Convert.ToBoolean(value) ? -1 : 0);
			int result = PutConstNode(TFieldType.ftBoolean, BitConverter.GetBytes(flag), 2);
			return result;
		}

		/// <summary>
		/// Stores only the Date part of the timestamp, as 4 bytes.
		/// </summary>
		internal int PutDate([In][Variant] object value)
		{
			TDateTime dateTime = Elrevia.Vcl.Units.Variants.VarToDateTime(value);
			Elrevia.Vcl.Units.TTimeStamp tTimeStamp = Elrevia.Vcl.Units.SysUtils.DateTimeToTimeStamp(dateTime);
			int result = PutConstNode(TFieldType.ftDate, BitConverter.GetBytes(tTimeStamp.Date), 4);
			return result;
		}

		/// <summary>
		/// Stores the whole date and time as a 64-bit millisecond count from TimeStampToMSecs.
		/// </summary>
		internal int PutDateTime([In][Variant] object value)
		{
			TDateTime dateTime = Elrevia.Vcl.Units.Variants.VarToDateTime(value);
			long tims = Elrevia.Vcl.Units.SysUtils.TimeStampToMSecs(Elrevia.Vcl.Units.SysUtils.DateTimeToTimeStamp(dateTime));
			int result = PutConstNode(TFieldType.ftDateTime, BitConverter.GetBytes(tims), 8);
			return result;
		}

		/// <summary>
		/// Stores 16 bytes of the SQL timestamp encoding as an ftTimeStamp constant.
		/// </summary>
		internal int PutSQLTimeStamp([In][Variant] object value)
		{
			int result = PutConstNode(TFieldType.ftTimeStamp, TSQLTimeStamp.ToBytes(Elrevia.Vcl.Units.SqlTimSt.VarToSQLTimeStamp(value)), 16);
			return result;
		}

		/// <summary>
		/// Stores the value as an 8-byte double; PutConstant also sends ftCurrency here.
		/// </summary>
		internal int PutFloat([In][Variant] object value)
		{
			double number = Convert.ToDouble(value);
			int result = PutConstNode(TFieldType.ftFloat, BitConverter.GetBytes(number), 8);
			return result;
		}

		/// <summary>
		/// Smallint values must lie in -32768..32767 and Word values in 0..65535, otherwise a range
		/// error is raised. Every other type is stored with 4 bytes.
		/// </summary>
		internal int PutInteger(TFieldType dataType, [In][Variant] object value)
		{
			int num = Convert.ToInt32(value);
			// For Smallint and Word, PutData keeps only the first 2 of the 4 bytes that
			// BitConverter returns.
			int num2 = 2;
			switch (dataType)
			{
			case TFieldType.ftSmallint:
				if (num < -32768 || num > 32767)
				{
					Elrevia.Vcl.Units.Db.DatabaseError(Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.DBConsts), cs.akt("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBFAHgAcAByAFIAYQBuAGcAZQBFAHIAcgBvAHIA")), null);
				}
				break;
			case TFieldType.ftWord:
				if (num < 0 || num > 65535)
				{
					Elrevia.Vcl.Units.Db.DatabaseError(Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.DBConsts), cs.akt("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBFAHgAcAByAFIAYQBuAGcAZQBFAHIAcgBvAHIA")), null);
				}
				break;
			default:
				num2 = 4;
				break;
			}
			int result = PutConstNode(dataType, BitConverter.GetBytes(num), num2);
			return result;
		}

		/// <summary>
		/// Stores the value as 8 bytes under the given type.
		/// </summary>
		internal int PutLargeInt(TFieldType dataType, [In][Variant] object value)
		{
			long number = Convert.ToInt64(value);
			int result = PutConstNode(dataType, BitConverter.GetBytes(number), 8);
			return result;
		}

		/// <summary>
		/// Emits a three-operand constant node: the mapped type code, the byte size, and the
		/// data-area offset of the value. The node is reserved before the data is appended.
		/// </summary>
		internal int PutConstNode(TFieldType dataType, byte[] data, int size)
		{
			int num = PutNode(NODEClass.nodeCONST, TCANOperator.coCONST2, 3);
			SetNodeOp(num, 0, FFieldMap[(int)dataType]);
			SetNodeOp(num, 1, size);
			SetNodeOp(num, 2, PutData(data, size));
			return num;
		}

		/// <summary>
		/// Values of 256 characters or more go through bdn with 1 and 255 before being stored.
		/// </summary>
		internal int PutString([In] string value)
		{
			string text;
			if ((value != null ? value.Length : 0) >= 256)
			{
				text = Elrevia.Delphi.Units.System.bdn(value, 1, 255);
			}
			else
			{
				text = value;
			}
			// Appends the cs.akt suffix and lets the dataset translate the text. The stored size
			// is the length of the resulting byte array, not the string length.
			text += cs.akt("AAA=");
			FDataSet.Translate(text, ref text, true);
			byte[] bytes = Elrevia.Delphi.Units.System.BytesOf(text);
			int num = PutConstNode(TFieldType.ftString, bytes, (bytes != null) ? bytes.Length : 0);
			return num;
		}

		/// <summary>
		/// When VarType reports 8, the value is parsed as text with StrToTime; otherwise it is
		/// converted as a date-time. Only the Time part of the timestamp is stored, in 4 bytes.
		/// </summary>
		internal int PutTime([In][Variant] object value)
		{
			TDateTime time;
			if (Elrevia.Vcl.Units.Variants.VarType(value) == 8)
			{
				time = Elrevia.Vcl.Units.SysUtils.StrToTime(Elrevia.Vcl.Units.Variants.VarToStr(value));
			}
			else
			{
				time = Elrevia.Vcl.Units.Variants.VarToDateTime(value);
			}
			Elrevia.Vcl.Units.TTimeStamp tTimeStamp = Elrevia.Vcl.Units.SysUtils.DateTimeToTimeStamp(time);
			int result = PutConstNode(TFieldType.ftTime, BitConverter.GetBytes(tTimeStamp.Time), 4);
			return result;
		}

		/// <summary>
		/// Appends size bytes of data at the end of the buffer and returns the data-area offset
		/// they start at. data must hold at least size bytes.
		/// </summary>
		internal int PutData(byte[] data, int size)
		{
			int num = InsertSpace(FExprBufSize, size);
			for (int i = 0; i < size; i++)
			{
				FExprBuffer[num + i] = data[i];
			}
			int num5 = FExprDataSize;
			FExprDataSize += size;
			return num5;
		}

		/// <summary>
		/// Emits the node for one tree node and returns its node-area offset. Parent nodes are
		/// reserved before their children, which is safe because later nodes are inserted after
		/// earlier ones. Child offsets are written into the parent with SetNodeOp once the children
		/// are emitted.
		/// </summary>
		internal int PutExprNode(TExprNode node, TCANOperator parentOperator)
		{
			int result = 0;
			switch (node.FKind)
			{
			case TExprNodeKind.enField:
			{
				TField tField = FieldFromNode(node);
				// A Boolean field at the root, or directly under an operator from coNOT through
				// coOR in enum order, is wrapped as "field NE OperatorFlags constant". Any other
				// field becomes a plain field node.
				if ((parentOperator != TCANOperator.coNOTDEFINED && (parentOperator < TCANOperator.coNOT || parentOperator > TCANOperator.coOR)) || tField.DataType != TFieldType.ftBoolean)
				{
					result = PutFieldNode(tField, node);
				}
				else
				{
					result = PutNode(NODEClass.nodeBINARY, TCANOperator.coNE, 2);
					SetNodeOp(result, 0, PutFieldNode(tField, node));
					SetNodeOp(result, 1, PutConstNode(TFieldType.ftBoolean, BitConverter.GetBytes(Elrevia.Vcl.Units.DBCommon.OperatorFlags), 2));
				}
				break;
			}
			case TExprNodeKind.enConst:
				result = PutConstant(node);
				break;
			case TExprNodeKind.enOperator:
				switch (node.FOperator)
				{
				case TCANOperator.coIN:
				{
					// IN node: operand 0 is the tested expression and operand 1 is the head of a
					// chain of list elements.
					result = PutNode(NODEClass.nodeBINARY, TCANOperator.coIN, 2);
					SetNodeOp(result, 0, PutExprNode(node.FLeft, node.FOperator));
					// The first list element is reserved before the loop, so operand 1 points to
					// it even when FArgs is empty.
					int num = PutNode(NODEClass.nodeLISTELEM, TCANOperator.coLISTELEM2, 2);
					SetNodeOp(result, 1, num);
					int num2 = num;
					// Each list element holds one argument as operand 0 and the next element as
					// operand 1, which is 0 on the last element. Later elements are linked by
					// patching the previous element's operand 1.
					for (int num3 = 0; num3 < node.FArgs.Count; num3++)
					{
						int num4 = PutExprNode(node.FArgs[num3] as TExprNode, node.FOperator);
						if (num3 == 0)
						{
							SetNodeOp(num2, 0, num4);
							SetNodeOp(num2, 1, 0);
						}
						else
						{
							num = PutNode(NODEClass.nodeLISTELEM, TCANOperator.coLISTELEM2, 2);
							SetNodeOp(num, 0, num4);
							SetNodeOp(num, 1, 0);
							SetNodeOp(num2, 1, num);
							num2 = num;
						}
					}
					break;
				}
				case TCANOperator.coISBLANK:
				case TCANOperator.coNOTBLANK:
				case TCANOperator.coNOT:
					result = PutNode(NODEClass.nodeUNARY, node.FOperator, 1);
					SetNodeOp(result, 0, PutExprNode(node.FLeft, node.FOperator));
					break;
				case TCANOperator.coEQ:
				case TCANOperator.coNE:
				case TCANOperator.coGT:
				case TCANOperator.coLT:
				case TCANOperator.coGE:
				case TCANOperator.coLE:
				case TCANOperator.coAND:
				case TCANOperator.coOR:
				case TCANOperator.coADD:
				case TCANOperator.coSUB:
				case TCANOperator.coMUL:
				case TCANOperator.coDIV:
				case TCANOperator.coLIKE:
				case TCANOperator.coASSIGN:
				{
					TCANOperator tCANOperator = node.FOperator;
					TExprNode tExprNode = node.FLeft;
					TExprNode tExprNode2 = node.FRight;
					// A comparison written as constant-op-field is turned around to
					// field-op-constant. The operator is replaced with the ForwardComparisonOps
					// entry at the operator's ordinal minus 3.
					if (tCANOperator >= TCANOperator.coEQ && tCANOperator <= TCANOperator.coLE && tExprNode2.FKind == TExprNodeKind.enField && tExprNode.FKind != TExprNodeKind.enField)
					{
						TExprNode tExprNode3 = tExprNode;
						tExprNode = tExprNode2;
						tExprNode2 = tExprNode3;
						tCANOperator = Elrevia.Vcl.Units.DBCommon.ForwardComparisonOps[(int)tCANOperator - 3];
					}
					result = 0;
					// This test uses the operator from the tree, not the swapped one. Only EQ, NE
					// and LIKE between a field and a constant get the special forms below.
					if (tExprNode.FKind == TExprNodeKind.enField && tExprNode2.FKind == TExprNodeKind.enConst && (node.FOperator == TCANOperator.coEQ || node.FOperator == TCANOperator.coNE || node.FOperator == TCANOperator.coLIKE))
					{
						object fData = tExprNode2.FData;
						// A null constant turns EQ into ISBLANK and NE into NOTBLANK, emitted as a
						// unary node on the field. LIKE against null raises an error.
						if (Elrevia.Vcl.Units.Variants.VarIsNull(fData))
						{
							switch (node.FOperator)
							{
							case TCANOperator.coEQ:
								tCANOperator = TCANOperator.coISBLANK;
								break;
							case TCANOperator.coNE:
								tCANOperator = TCANOperator.coNOTBLANK;
								break;
							default:
								Elrevia.Vcl.Units.Db.DatabaseError(Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.DBConsts), cs.akt("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBFAHgAcAByAEIAYQBkAE4AdQBsAGwAVABlAHMAdAA=")), null);
								break;
							}
							result = PutNode(NODEClass.nodeUNARY, tCANOperator, 1);
							SetNodeOp(result, 0, PutExprNode(tExprNode, node.FOperator));
						}
						else
						{
							// Non-empty string-typed constants may become a four-operand compare
							// node: case flag, partial length, field, string.
							TFieldType fDataType = tExprNode2.FDataType;
							if (fDataType == TFieldType.ftString || fDataType == TFieldType.ftFixedChar || fDataType == TFieldType.ftWideString || fDataType == TFieldType.ftGuid)
							{
								string text = Elrevia.Vcl.Units.Variants.VarToStr(tExprNode2.FData);
								int num6 = text?.Length ?? 0;
								if (num6 != 0)
								{
									int num7 = 0;
									int num8 = 0;
									// foCaseInsensitive sets the case operand to 1.
									if ((FOptions & TFilterOptions.foCaseInsensitive) != 0)
									{
										num7 = 1;
									}
									// A node marked partial compares on its full length.
									if (node.FPartial)
									{
										num8 = num6;
									}
									else if ((FOptions & TFilterOptions.foNoPartialCompare) == 0 && num6 > 1 && text[num6 - 1] == '*')
									{
										// Otherwise, unless foNoPartialCompare is set, one
										// trailing '*' on a text longer than one character is
										// removed with bdq and the rest is the partial length. For
										// example, "Smi*" is stored as "Smi" with partial length
										// 3.
										Elrevia.Delphi.Units.System.bdq(ref text, num6, 1);
										num8 = num6 - 1;
									}
									// A plain case-sensitive full-length match gets no compare
									// node and falls through to the general path.
									if (num7 != 0 || num8 != 0)
									{
										result = PutNode(NODEClass.nodeCOMPARE, tCANOperator, 4);
										SetNodeOp(result, 0, num7);
										SetNodeOp(result, 1, num8);
										SetNodeOp(result, 2, PutExprNode(tExprNode, node.FOperator));
										SetNodeOp(result, 3, PutString(text));
									}
								}
							}
						}
					}
					// When neither special form produced a node, ISBLANK or NOTBLANK becomes a
					// unary node and every other operator a binary node over the two operands,
					// possibly swapped.
					if (result == 0)
					{
						if (tCANOperator == TCANOperator.coISBLANK || tCANOperator == TCANOperator.coNOTBLANK)
						{
							result = PutNode(NODEClass.nodeUNARY, tCANOperator, 1);
							int num9 = PutExprNode(tExprNode, node.FOperator);
							SetNodeOp(result, 0, num9);
						}
						else
						{
							result = PutNode(NODEClass.nodeBINARY, tCANOperator, 2);
							int num9 = PutExprNode(tExprNode, node.FOperator);
							int num10 = PutExprNode(tExprNode2, node.FOperator);
							SetNodeOp(result, 0, num9);
							SetNodeOp(result, 1, num10);
						}
					}
					break;
				}
				}
				break;
			case TExprNodeKind.enFunc:
			{
				// Function node: operand 0 is the data-area offset of the function name and the
				// cs.akt suffix, operand 1 is the argument chain.
				result = PutNode(NODEClass.nodeFUNC, TCANOperator.coFUNC2, 2);
				string text2 = Elrevia.Vcl.Units.Variants.VarToStr(node.FData);
				byte[] bytes = Elrevia.Delphi.Units.System.BytesOf(text2 + cs.akt("AAA="));
				SetNodeOp(result, 0, PutData(bytes, (bytes != null) ? bytes.Length : 0));
				// Arguments are chained with list elements as for IN; without FArgs operand 1 is
				// 0.
				if (node.FArgs != null)
				{
					int num11 = PutNode(NODEClass.nodeLISTELEM, TCANOperator.coLISTELEM2, 2);
					SetNodeOp(result, 1, num11);
					int num12 = num11;
					for (int num13 = 0; num13 < node.FArgs.Count; num13++)
					{
						int num14 = PutExprNode(node.FArgs[num13] as TExprNode, node.FOperator);
						if (num13 == 0)
						{
							SetNodeOp(num12, 0, num14);
							SetNodeOp(num12, 1, 0);
						}
						else
						{
							num11 = PutNode(NODEClass.nodeLISTELEM, TCANOperator.coLISTELEM2, 2);
							SetNodeOp(num11, 0, num14);
							SetNodeOp(num11, 1, 0);
							SetNodeOp(num12, 1, num11);
							num12 = num11;
						}
					}
				}
				else
				{
					SetNodeOp(result, 1, 0);
				}
				break;
			}
			}
			return result;
		}

		/// <summary>
		/// Emits a field node: operand 0 is the field's FieldNo, operand 1 the data offset of its
		/// translated name with the cs.akt suffix.
		/// </summary>
		internal int PutFieldNode(TField field, TExprNode node)
		{
			int num = PutNode(NODEClass.nodeFIELD, TCANOperator.coFIELD2, 2);
			SetNodeOp(num, 0, field.FieldNo);
			string text = null;
			// With poFieldNameGiven the dataset field's own name is written; otherwise the name
			// from the tree node is written.
			if ((FParserOptions & TParserOptions.poFieldNameGiven) != 0)
			{
				FDataSet.Translate(field.FieldName, ref text, true);
			}
			else
			{
				FDataSet.Translate(Elrevia.Vcl.Units.Variants.VarToStr(node.FData), ref text, true);
			}
			text += cs.akt("AAA=");
			byte[] bytes = Elrevia.Delphi.Units.System.BytesOf(text);
			SetNodeOp(num, 1, PutData(bytes, (bytes != null) ? bytes.Length : 0));
			return num;
		}

		/// <summary>
		/// Inserts a node at the end of the node area: a 4-byte class, a 4-byte operator and
		/// opCount 2-byte operands. For example, opCount 3 takes 8 + 6 = 14 bytes. It returns the
		/// node's offset within the node area.
		/// </summary>
		internal int PutNode(NODEClass nodeClass, TCANOperator canOperator, int opCount)
		{
			int num = 8 + (opCount << 1);
			int num2 = InsertSpace(10 + FExprNodeSize, num);
			PutBytes(ref num2, BitConverter.GetBytes((int)nodeClass));
			PutBytes(ref num2, BitConverter.GetBytes((int)canOperator));
			int num3 = FExprNodeSize;
			FExprNodeSize += num;
			return num3;
		}

		/// <summary>
		/// Writes operand index of the node at the given node-area offset as a 16-bit value; values
		/// above 65535 keep only their low 16 bits.
		/// </summary>
		internal void SetNodeOp(int node, int index, int value)
		{
			// Skips the 10-byte header, the node's offset, its 8-byte class and operator, then 2
			// bytes for each earlier operand.
			int num = 10 + node + 8 + (index << 1);
			PutBytes(ref num, BitConverter.GetBytes((ushort)value));
		}

		/// <summary>
		/// Chooses the encoder by the constant's declared field type; for BCD types FDataSize is
		/// passed as the number of decimals.
		/// </summary>
		internal int PutConstant(TExprNode node)
		{
			int num = 0;
			switch (node.FDataType)
			{
			case TFieldType.ftSmallint:
			case TFieldType.ftInteger:
			case TFieldType.ftWord:
			case TFieldType.ftAutoInc:
				num = PutInteger(node.FDataType, node.FData);
				break;
			case TFieldType.ftFloat:
			case TFieldType.ftCurrency:
				num = PutFloat(node.FData);
				break;
			case TFieldType.ftString:
			case TFieldType.ftFixedChar:
			case TFieldType.ftWideString:
			case TFieldType.ftGuid:
				num = PutString(Elrevia.Vcl.Units.Variants.VarToStr(node.FData));
				break;
			case TFieldType.ftDate:
				num = PutDate(node.FData);
				break;
			case TFieldType.ftTime:
				num = PutTime(node.FData);
				break;
			case TFieldType.ftDateTime:
				num = PutDateTime(node.FData);
				break;
			case TFieldType.ftTimeStamp:
				num = PutSQLTimeStamp(node.FData);
				break;
			case TFieldType.ftBoolean:
				num = PutBoolean(node.FData);
				break;
			case TFieldType.ftBCD:
				num = PutBCD(node.FData, node.FDataSize);
				break;
			case TFieldType.ftFMTBcd:
				num = PutFMTBCD(node.FData, node.FDataSize);
				break;
			case TFieldType.ftLargeint:
				num = PutLargeInt(node.FDataType, node.FData);
				break;
			// Any other type raises an error that carries the constant's value.
			default:
				Elrevia.Vcl.Units.Db.DatabaseErrorFmt(Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.DBConsts), cs.akt("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBFAHgAcAByAEIAYQBkAEMAbwBuAHMAdAA=")), new object[1]
				{
					node.FData
				}, null);
				break;
			}
			return num;
		}

		/// <summary>
		/// Finds the dataset field for a name, then applies the aggregate and dependency checks.
		/// </summary>
		internal TField FieldFromName(string name)
		{
			TFieldInfo tFieldInfo = default(TFieldInfo);
			TField tField = null;
			// With poFieldNameGiven the name argument is ignored and FFieldName is looked up
			// instead.
			if ((FParserOptions & TParserOptions.poFieldNameGiven) != 0)
			{
				tField = FDataSet.FieldByName(FFieldName);
			}
			else if ((FParserOptions & TParserOptions.poUseOrigNames) != 0)
			{
				// With poUseOrigNames a field whose Origin gives a matching original name,
				// compared case-sensitively, is returned at once. That early return skips the
				// checks below.
				for (int num2 = 0; num2 < FDataSet.FieldCount; num2++)
				{
					TField tField2 = FDataSet.Fields[num2];
					if (Elrevia.Vcl.Units.DBCommon.GetFieldInfo(tField2.Origin, ref tFieldInfo) && Elrevia.Vcl.Units.SysUtils.WideCompareStr(name, tFieldInfo.OriginalFieldName) == 0)
					{
						return tField2;
					}
				}
			}
			if (tField == null)
			{
				tField = FDataSet.FieldByName(name);
			}
			// Under poAggregate a calculated field raises an error naming it.
			if (tField != null && tField.FieldKind == TFieldKind.fkCalculated && (FParserOptions & TParserOptions.poAggregate) != 0)
			{
				Elrevia.Vcl.Units.Db.DatabaseErrorFmt(Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.DBConsts), cs.akt("")), new object[1]
				{
					tField.FieldName
				}, null);
			}
			// Bit FieldNo - 1 is set, so FieldNo 3 marks bit 2.
			if ((FParserOptions & TParserOptions.poFieldDepend) != 0 && tField != null && FDependentFields != null)
			{
				FDependentFields[tField.FieldNo - 1] = true;
			}
			return tField;
		}

		/// <summary>
		/// Runs once; Disposed_ makes later calls do nothing. It empties the buffer and frees every
		/// node on the FNodes list together with its argument list.
		/// </summary>
		public virtual void Dispose()
		{
			if (!Disposed_)
			{
				FExprBuffer = new byte[0];
				while (FNodes != null)
				{
					TExprNode node = FNodes;
					FNodes = node.FNext;
					if (node.FArgs != null)
					{
						node.FArgs.Free();
					}
					node.Free();
				}
				Disposed_ = true;
			}
		}

		/// <summary>
		/// Builds operator(field, constant). The constant takes the field's DataType and Size,
		/// which later pick its encoder and BCD decimals. All three nodes join FNodes.
		/// </summary>
		public TExprNode NewCompareNode(TField Field, TCANOperator Operator, [In][Variant] object Value)
		{
			TExprNode tExprNode = NewNode(TExprNodeKind.enConst, TCANOperator.coNOTDEFINED, Value, null, null);
			tExprNode.FDataType = Field.DataType;
			tExprNode.FDataSize = Field.Size;
			TExprNode result = NewNode(TExprNodeKind.enOperator, Operator, Elrevia.Vcl.Units.Variants.Unassigned(), NewNode(TExprNodeKind.enField, TCANOperator.coNOTDEFINED, Field.FieldName, null, null), tExprNode);
			return result;
		}

		/// <summary>
		/// Pushes the new node onto the head of FNodes so Dispose can reach it. FPartial starts
		/// false and FArgs starts null.
		/// </summary>
		public TExprNode NewNode(TExprNodeKind Kind, TCANOperator Operator, [In][Variant] object Data, TExprNode Left, TExprNode Right)
		{
			TExprNode tExprNode = new TExprNode
			{
				FNext = FNodes,
				FKind = Kind,
				FPartial = false,
				FOperator = Operator,
				FData = Data,
				FLeft = Left,
				FRight = Right
			};
			FNodes = tExprNode;
			FNodes.FArgs = null;
			// Field nodes are resolved immediately and copy the field's DataType and Size; an
			// unknown name raises a field-not-found error.
			if (Kind == TExprNodeKind.enField)
			{
				TField tField = FieldFromName(Elrevia.Vcl.Units.Variants.VarToStr(Data));
				if (tField == null)
				{
					Elrevia.Vcl.Units.Db.DatabaseErrorFmt(Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.DBConsts), cs.akt("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBGAGkAZQBsAGQATgBvAHQARgBvAHUAbgBkAA==")), new object[1]
					{
						Data
					}, null);
				}
				tExprNode.FDataType = tField.DataType;
				tExprNode.FDataSize = tField.Size;
			}
			return tExprNode;
		}

		/// <summary>
		/// Resets the size to the 10-byte header, keeping up to 10 old bytes, and serializes Root.
		/// It then fills the header with five 16-bit values: 2, the total size, ushort.MaxValue,
		/// 10, and the end of the node area, which is where the data area begins.
		/// </summary>
		public byte[] GetFilterData(TExprNode Root)
		{
			FExprBufSize = 10;
			byte[] oldBuffer = FExprBuffer;
			byte[] newBuffer = new byte[FExprBufSize];
			if (oldBuffer != null)
			{
				Array.Copy(oldBuffer, newBuffer, Math.Min(oldBuffer.Length, FExprBufSize));
			}
			FExprBuffer = newBuffer;
			// The root gets coNOTDEFINED as its parent, so a bare Boolean field is wrapped as a
			// comparison.
			PutExprNode(Root, TCANOperator.coNOTDEFINED);
			int num2 = 0;
			PutBytes(ref num2, BitConverter.GetBytes((ushort)2));
			PutBytes(ref num2, BitConverter.GetBytes((ushort)FExprBufSize));
			PutBytes(ref num2, BitConverter.GetBytes(ushort.MaxValue));
			PutBytes(ref num2, BitConverter.GetBytes((ushort)10));
			PutBytes(ref num2, BitConverter.GetBytes((ushort)(FExprNodeSize + 10)));
			return FExprBuffer;
		}

		/// <summary>
		/// Write-only; replaces the dataset used for field lookup and text translation.
		/// </summary>
		[Browsable(false)]
		public TDataSet DataSet
		{
			set
			{
				FDataSet = value;
			}
		}

		/// <summary>
		/// Delegates to TObjectHelper.
		/// </summary>
		public void Free()
		{
			TObjectHelper.Free(this);
		}

		[return: TAliasType(typeof(ClassRef))]
		public ClassRef ClassType()
		{
			return TObjectHelper.ClassType(this);
		}

		/// <summary>
		/// These class-level members take the class reference as Self and forward it to
		/// TObjectHelper.
		/// </summary>
		[TMethod(4)]
		public static string ClassName(mx Self)
		{
			return TObjectHelper.ClassName(Self);
		}

		[TMethod(4)]
		public static bool ClassNameIs(mx Self, [In] string Name)
		{
			return TObjectHelper.ClassNameIs(Self, Name);
		}

		[TMethod(4)]
		[return: TAliasType(typeof(ClassRef))]
		public static ClassRef ClassParent(mx Self)
		{
			return TObjectHelper.ClassParent(Self);
		}

		[TMethod(4)]
		public static Type ClassInfo(mx Self)
		{
			return TObjectHelper.ClassInfo(Self);
		}

		[TMethod(4)]
		public static bool InheritsFrom(mx Self, ClassRef AClass)
		{
			return TObjectHelper.InheritsFrom(Self, AClass);
		}

		[TMethod(4)]
		public static System.Reflection.MemberInfo MethodAddress(mx Self, [In] string AName)
		{
			return TObjectHelper.MethodAddress(Self, AName);
		}

		[TMethod(4)]
		public static string MethodName(mx Self, System.Reflection.MemberInfo ACode)
		{
			return TObjectHelper.MethodName(Self, ACode);
		}

		public object FieldAddress([In] string AName)
		{
			return TObjectHelper.FieldAddress(this, AName);
		}

		public void Dispatch(ref object Message)
		{
			TObjectHelper.Dispatch(this, ref Message);
		}
	}
}
