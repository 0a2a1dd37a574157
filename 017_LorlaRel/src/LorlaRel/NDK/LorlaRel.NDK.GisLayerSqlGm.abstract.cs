/*
 * Sets up the master control tables for an SQL-backed vector layer, and gives derived layers a
 * hook to update them. macroMasterCreate runs a fixed sequence of SQL statements, each taken from
 * the ctables command set through getCmd. It first creates the common tables, then fills parameter
 * rows through one insert template built with SysUtils.Format. MSSQL and MSJET connections also
 * get their own tables and rows. Statements sit in separate try blocks, so a failing group is
 * caught and the run moves on to the next one. The whole run can share one transaction when
 * options.RestructTransact is set. macroMasterUpdate is an empty virtual method for derived layers
 * to override.
 */
using cs = Elrevia.Delphi.cs;
using System ;

using Elrevia.Vcl ;
using Elrevia.Vcl.Units ;

namespace LorlaRel.NDK
{
    public abstract partial class TGIS_LayerSqlGmAbstract : TGIS_LayerVector
    {
         /// <summary>
         /// Create  master system tables.
         /// </summary>
         protected internal virtual void macroMasterCreate()
         {

             // Target table name for the insert template calls. It is set once for the common
             // parameter rows and set again inside the MSSQL and MSJET blocks before their own
             // inserts.
             string _tableName;
             // Field list passed alongside _tableName to each insert. It always changes together
             // with _tableName, so both must be set before the inserts that use them.
             string _fldName;

             // On a read-only layer the method returns without touching the database: it starts no
             // transaction and creates or fills no tables.
             if (!isReadOnly)
             {
                 // This start and the commit in the finally block below test the same flag, so a
                 // transaction is opened only when it will also be committed.
                 if (options.RestructTransact)
                     sqlTransactStart();
                 // The outer try is there to guarantee the commit in finally. The work inside it
                 // is split into independent try blocks, each of which catches its own failures.
                 try
                 {
                     // Each create statement has its own try, so a failure in one does not stop
                     // the following tables from being attempted. Every catch stores the exception
                     // in systemfint and clears it at once, so systemfint is null after each block
                     // and nothing reaches the caller.
                     try
                     {
                         // create symbols control table
                         sqlExec(getCmd(ctables.SQLCreateSymbols));
                     }
                     catch (System.Exception ex) { Elrevia.Delphi.Units.System.systemfint = ex; Elrevia.Delphi.Units.System.systemfint = null; };

                     try
                     {
                         // create styles control table
                         sqlExec(getCmd(ctables.SQLCreateStyles));
                     }
                     catch (System.Exception ex) { Elrevia.Delphi.Units.System.systemfint = ex; Elrevia.Delphi.Units.System.systemfint = null; };

                     try
                     {
                         // create attribute control table
                         sqlExec(getCmd(ctables.SQLCreateAttrProperties));
                     }
                     catch (System.Exception ex) { Elrevia.Delphi.Units.System.systemfint = ex; Elrevia.Delphi.Units.System.systemfint = null; };

                     try
                     {
                         // create geometry control table
                         sqlExec(getCmd(ctables.SQLCreateGeometryProperties));
                     }
                     catch (System.Exception ex) { Elrevia.Delphi.Units.System.systemfint = ex; Elrevia.Delphi.Units.System.systemfint = null; };


                     // The geo system table and the params table share one try block. If the first
                     // create throws, the second is skipped, whereas each earlier table had its
                     // own guard.
                     try
                     {
                         // create geocoord control table
                         sqlExec(getCmd(ctables.SQLCreateGeoSystemTable));
                         sqlExec(getCmd(ctables.SQLCreateParamsTable));
                     }
                     catch (System.Exception ex) { Elrevia.Delphi.Units.System.systemfint = ex; Elrevia.Delphi.Units.System.systemfint = null; };


                     // All common parameter rows and the provider rows in the branch below are
                     // written inside this single try. The first statement that throws skips every
                     // remaining insert here, including the MSSQL or MSJET rows. The block runs
                     // after the create block above, whether or not that block succeeded.
                     try
                     {
                         // fill geocoord control table
                         sqlExec(getCmd(ctables.SQLSetGeoSystemTable));

                         // This table name and field list apply to the seven common inserts and to
                         // the provider rows of the branch below. They are replaced before the
                         // later MSSQL and MSJET table inserts.
                         _tableName = cs.akt("R1NfUGFyYW1ldGVycw==");
                         _fldName = cs.akt("VABhAGIAbABlAFQAeQBwAGUALAAgAFQAYQBiAGwAZQBOAGEAbQBlAA==");

                         // Each insert fills the SQLCSVInsertParams template with four arguments
                         // in this order: the table name, the field list, the values for one row,
                         // and an empty string. A changed template must keep taking its
                         // placeholders in this order, or every call in this method fills them
                         // wrongly.
                         sqlExec(SysUtils.Format(getCmd(ctables.SQLCSVInsertParams), new object[] {
                                _tableName,
                                _fldName,
                                cs.akt("JwBJAE4ARwBSAEYAZQBhAHQAdQByAGUAcwAnACwAJwBHAEYAZQBhAHQAdQByAGUAcwAnAA=="),
                                "" }
                         ));

                         sqlExec(SysUtils.Format(getCmd(ctables.SQLCSVInsertParams), new object[] { _tableName, _fldName, cs.akt(""), "" }));

                         sqlExec(SysUtils.Format(getCmd(ctables.SQLCSVInsertParams), new object[] {
                                _tableName,
                                _fldName,
                                cs.akt("JwBJAE4ARwBSAEEAdAB0AHIAaQBiAHUAdABlAFAAcgBvAHAAZQByAHQAaQBlAHMAJwAsACcAQQB0AHQAcgBpAGIAdQB0AGUAUAByAG8AcABlAHIAdABpAGUAcwAnAA=="),
                                "" }
                         ));

                         sqlExec(SysUtils.Format(getCmd(ctables.SQLCSVInsertParams), new object[] {
                                _tableName,
                                _fldName,
                                cs.akt("JwBJAE4ARwBSAEcAZQBvAG0AZQB0AHIAeQBQAHIAbwBwAGUAcgB0AGkAZQBzACcALAAnAEcAZQBvAG0AZQB0AHIAeQBQAHIAbwBwAGUAcgB0AGkAZQBzACcA"),
                                "" }
                         ));

                         sqlExec(SysUtils.Format(getCmd(ctables.SQLCSVInsertParams), new object[] {
                                _tableName,
                                _fldName,
                                cs.akt("JwBHAEMAbwBvAHIAZABTAHkAcwB0AGUAbQBUAGEAYgBsAGUAJwAsACcARwBDAG8AbwByAGQAUwB5AHMAdABlAG0AJwA="),
                                "" }
                         ));

                         // Every row is its own sqlExec call rather than one multi-row statement.
                         // Rows executed before a failing one are not undone by this method, and
                         // when a transaction is used they are committed with the rest.
                         sqlExec(SysUtils.Format(getCmd(ctables.SQLCSVInsertParams), new object[] { _tableName, _fldName, cs.akt(""), "" }));

                         sqlExec(SysUtils.Format(getCmd(ctables.SQLCSVInsertParams), new object[] { _tableName, _fldName, cs.akt(""), "" }));

                         // MSSQL is tested before MSJET, so if both flags were true only the MSSQL
                         // rows would be added. With neither flag set, only the seven common rows
                         // are written.
                         if (isMSSQL)
                         {
                             sqlExec(SysUtils.Format(getCmd(ctables.SQLCSVInsertParams), new object[] {
                                    _tableName,
                                    _fldName,
                                    cs.akt("JwBHAFAAYQByAGEAbQBlAHQAZQByAHMAJwAsACcARwBQAGEAcgBhAG0AZQB0AGUAcgBzACcA"),
                                    "" }
                             ));

                             sqlExec(SysUtils.Format(getCmd(ctables.SQLCSVInsertParams), new object[] { _tableName, _fldName, cs.akt(""), "" }));

                             sqlExec(SysUtils.Format(getCmd(ctables.SQLCSVInsertParams), new object[] { _tableName, _fldName, cs.akt(""), "" }));
                         }
                         else if (isMSJET)
                         {
                             // The MSJET branch adds two rows where the MSSQL branch adds three,
                             // with the same table name and field list as the common rows.
                             sqlExec(SysUtils.Format(getCmd(ctables.SQLCSVInsertParams), new object[] {
                                    _tableName,
                                    _fldName,
                                    cs.akt("JwBJAE4ARwBSAFMAUQBMAE8AcABlAHIAYQB0AG8AcgBzAFQAYQBiAGwAZQAnACwAJwBHAFMAUQBMAE8AcABlAHIAYQB0AG8AcgBUAGEAYgBsAGUAJwA="),
                                    "" }
                             ));

                             sqlExec(SysUtils.Format(getCmd(ctables.SQLCSVInsertParams), new object[] { _tableName, _fldName, cs.akt(""), "" }));
                         }

                     }
                     catch (System.Exception ex) { Elrevia.Delphi.Units.System.systemfint = ex; Elrevia.Delphi.Units.System.systemfint = null; };

                     // The relation and digitalized tables are created after the fill block and
                     // each has its own guard, so they are attempted even if a parameter insert
                     // failed.
                     try
                     {
                         sqlExec(getCmd(ctables.SQLCreateRelationTable));
                     }
                     catch (System.Exception ex) { Elrevia.Delphi.Units.System.systemfint = ex; Elrevia.Delphi.Units.System.systemfint = null; };

                     try
                     {
                         sqlExec(getCmd(ctables.SQLCreateDigitalizedTable));
                     }
                     catch (System.Exception ex) { Elrevia.Delphi.Units.System.systemfint = ex; Elrevia.Delphi.Units.System.systemfint = null; };

                     // Provider-specific setup runs last, after all common tables. It tests MSSQL
                     // before MSJET, as the fill branch does, and does nothing for other
                     // connections.
                     if (isMSSQL)
                     {
                         try
                         {
                             // The provider tables are created first in this try. If that
                             // statement throws, the three inserts below are skipped, while the
                             // later MSSQL blocks still run.
                             sqlExec(getCmd(ctables.SQLSP_IGCreateTables));
                             // New target table and field list for the three rows that follow.
                             // They override the values used by the common parameter inserts.
                             _tableName = cs.akt("RwBQAGEAcgBhAG0AZQB0AGUAcgBzAA==");
                             _fldName = cs.akt("RwBQAEEAUgBBAE0ARQBUAEUAUgAsACAARwBWAEEATABVAEUA");

                             // The three rows below run only if the SQLSP_IGCreateTables statement
                             // above completed without throwing.
                             sqlExec(SysUtils.Format(getCmd(ctables.SQLCSVInsertParams), new object[] { 
                                    _tableName,
                                    _fldName,
                                    cs.akt(""),
                                    "" }
                             ));

                             sqlExec(SysUtils.Format(getCmd(ctables.SQLCSVInsertParams), new object[] {
                                    _tableName,
                                    _fldName,
                                    cs.akt("JwBBAEQATwBUAHkAcABlAEYAbwByAEcAZQBvAG0AZQB0AHIAeQBTAHQAbwByAGEAZwBlACcALAAnADIAMAA1ACcA"),
                                    "" }
                             ));

                             sqlExec(SysUtils.Format(getCmd(ctables.SQLCSVInsertParams), new object[] {
                                    _tableName, 
                                    _fldName,
                                    cs.akt("JwBBAEQATwBUAHkAcABlAEYAbwByAEQAYQB0AGUAUwB0AG8AcgBhAGcAZQAnACwAJwAxADMANQAnAA=="),
                                    "" }
                             ));

                         }
                         catch (System.Exception ex) { Elrevia.Delphi.Units.System.systemfint = ex; Elrevia.Delphi.Units.System.systemfint = null; };

                         // Extension parameters get a block of their own, so they are attempted
                         // even when the table creation or the three rows above failed.
                         try
                         {
                             sqlExec(getCmd(ctables.SQLSP_IGInsertExtParams));
                         }
                         catch (System.Exception ex) { Elrevia.Delphi.Units.System.systemfint = ex; Elrevia.Delphi.Units.System.systemfint = null; };
                         try
                         {
                             // These two statements share one guard: if the SRID statement throws,
                             // the SRSR statement is not executed.
                             sqlExec(getCmd(ctables.SQLSP_DAInsertSRID));
                             sqlExec(getCmd(ctables.SQLSP_DAInsertSRSR));
                         }
                         catch (System.Exception ex)
                         {
                             // This catch works like the one-line catches: the exception is
                             // recorded in systemfint and cleared on the next line, leaving
                             // systemfint null.
                             Elrevia.Delphi.Units.System.systemfint = ex;
                             Elrevia.Delphi.Units.System.systemfint = null;
                         }
                     }
                     else if (isMSJET)
                     {
                         try
                         {
                             // As in the MSSQL branch, the tables are created in the same try as
                             // the rows that target them. A failed create therefore skips all
                             // twenty inserts in this block.
                             sqlExec(getCmd(ctables.SQLAVD_IGCreateTables));
                             // Table name and field list used by all twenty inserts in this block,
                             // replacing the ones set for the common rows.
                             _tableName = cs.akt("RwBTAFEATABPAHAAZQByAGEAdABvAHIAVABhAGIAbABlAA==");
                             _fldName = cs.akt("WwBPAHAAZQByAGEAdABvAHIAXQAsACAAWwBPAHAAZQByAGEAdABvAHIAQwBsAGEAcwBzAF0ALAAgAFsARABlAHMAYwByAGkAcAB0AGkAbwBuAF0A");


                             // The twenty rows are written one statement each, in the order
                             // listed. A throw at any of them skips the rest of the block, and
                             // control goes straight to the finally block because nothing else
                             // follows.
                             sqlExec(SysUtils.Format(getCmd(ctables.SQLCSVInsertParams), new object[] { 
                                    _tableName,
                                    _fldName,
                                    cs.akt(""),
                                    "" }
                             ));

                             sqlExec(SysUtils.Format(getCmd(ctables.SQLCSVInsertParams), new object[] { 
                                    _tableName,
                                    _fldName,
                                    cs.akt(""),
                                    "" }
                             ));

                             sqlExec(SysUtils.Format(getCmd(ctables.SQLCSVInsertParams), new object[] { 
                                    _tableName,
                                    _fldName,
                                    cs.akt(""),
                                    "" }
                             ));

                             sqlExec(SysUtils.Format(getCmd(ctables.SQLCSVInsertParams), new object[] {
                                    _tableName, 
                                    _fldName,
                                    cs.akt(""),
                                    "" }
                             ));

                             sqlExec(SysUtils.Format(getCmd(ctables.SQLCSVInsertParams), new object[] {
                                    _tableName,
                                    _fldName,
                                    cs.akt(""),
                                    "" }
                             ));

                             sqlExec(SysUtils.Format(getCmd(ctables.SQLCSVInsertParams), new object[] {
                                    _tableName,
                                    _fldName,
                                    cs.akt(""),
                                    "" }
                             ));

                             sqlExec(SysUtils.Format(getCmd(ctables.SQLCSVInsertParams), new object[] {
                                    _tableName,
                                    _fldName,
                                    cs.akt(""),
                                    "" }
                             ));

                             // Rows with longer value strings go through the same template and the
                             // same four-argument order as the shorter ones. Only the third
                             // argument differs from row to row.
                             sqlExec(SysUtils.Format(getCmd(ctables.SQLCSVInsertParams), new object[] {
                                    _tableName,
                                    _fldName,
                                    cs.akt("JwBBAFYARwAnACwAJwBnAGQAYgBTAHQAYQB0AGkAcwB0AGkAYwBzACcALAAnAEYAaQBuAGQAcwAgAHQAaABlACAAYQB2AGUAcgBhAGcAZQAgAG8AZgAgAGEAIABjAG8AbAB1AG0AbgAnACcAcwAgAHYAYQBsAHUAZQBzAC4AJwA="),
                                    "" }
                             ));
                             sqlExec(SysUtils.Format(getCmd(ctables.SQLCSVInsertParams), new object[] {
                                    _tableName, 
                                    _fldName,
                                    cs.akt("JwBCAEUAVABXAEUARQBOACcALAAnAGcAZABiAFMAZQBsAGUAYwB0AGkAbwBuACcALAAnAEEAbABsAG8AdwBzACAAcwBwAGUAYwBpAGYAaQBjAGEAdABpAG8AbgAgAG8AZgAgAGEAIAByAGEAbgBnAGUAIABvAGYAIAB2AGEAbAB1AGUAcwAgAGEAcwBzAG8AYwBpAGEAdABlAGQAIAB3AGkAdABoACAAYQAgAGMAbwBsAHUAbQBuACcAJwBzACAAdgBhAGwAdQBlAC4AJwA="),
                                    "" }
                             ));

                             sqlExec(SysUtils.Format(getCmd(ctables.SQLCSVInsertParams), new object[] {
                                    _tableName, 
                                    _fldName,
                                    cs.akt(""),
                                    "" }
                             ));

                             sqlExec(SysUtils.Format(getCmd(ctables.SQLCSVInsertParams), new object[] {
                                    _tableName, 
                                    _fldName,
                                    cs.akt("JwBGAEEATABTAEUAJwAsACcAZwBkAGIAQwBvAG4AcwB0AGEAbgB0AHMAJwAsACcASQBuAGQAaQBjAGEAdABvAHIAIABmAG8AcgAgAG4AZQBnAGEAdABpAHYAZQAgAGIAbwBvAGwAZQBhAG4AIAB2AGEAbAB1AGUAcwAuACcA"),
                                    "" }
                             ));
                             sqlExec(SysUtils.Format(getCmd(ctables.SQLCSVInsertParams), new object[] {
                                    _tableName, 
                                    _fldName,
                                    cs.akt(""),
                                    "" }
                             ));
                             sqlExec(SysUtils.Format(getCmd(ctables.SQLCSVInsertParams), new object[] {
                                    _tableName, 
                                    _fldName,
                                    cs.akt("JwBJAFMAJwAsACcAZwBkAGIAUwBlAGwAZQBjAHQAaQBvAG4AJwAsACcAUAByAGUAYwBlAGUAZABzACAAYQAgAGMAbwBuAHMAdABhAG4AdAAgAHYAYQBsAHUAZQAgAGYAbwByACAAYwBvAG0AcABhAHIAaQBzAG8AbgAgAHQAbwAgAGEAIABjAG8AbAB1AG0AbgAnACcAcwAgAHYAYQBsAHUAZQAuACcA"),
                                    "" }
                             ));

                             sqlExec(SysUtils.Format(getCmd(ctables.SQLCSVInsertParams), new object[] {
                                    _tableName, 
                                    _fldName,
                                    cs.akt("JwBMAEkASwBFACcALAAnAGcAZABiAFMAZQBsAGUAYwB0AGkAbwBuACcALAAnAFUAcwBlAGQAIABpAG4AIABjAG8AbgBqAHUAbgBjAHQAaQBvAG4AIAB3AGkAdABoACAAdwBpAGwAZABjAGEAcgBkACAAYwBoAGEAcgBhAGMAdABlAHIAcwAgAHQAbwAgAGwAbwBvAGsAIABmAG8AcgAgAHAAYQB0AHQAZQByAG4AcwAuACcA"),
                                    "" }
                             ));

                             sqlExec(SysUtils.Format(getCmd(ctables.SQLCSVInsertParams), new object[] {
                                    _tableName, 
                                    _fldName,
                                    cs.akt(""),
                                    "" }
                             ));

                             sqlExec(SysUtils.Format(getCmd(ctables.SQLCSVInsertParams), new object[] {
                                    _tableName, 
                                    _fldName,
                                    cs.akt(""),
                                    "" }
                             ));

                             sqlExec(SysUtils.Format(getCmd(ctables.SQLCSVInsertParams), new object[] {
                                    _tableName, 
                                    _fldName,
                                    cs.akt(""),
                                    "" }
                             ));

                             // The last few rows run in the same sequence. Whether they complete
                             // or one throws, the next step is the commit in finally.
                             sqlExec(SysUtils.Format(getCmd(ctables.SQLCSVInsertParams), new object[] {
                                    _tableName, 
                                    _fldName,
                                    cs.akt("JwBOAFUATABMACcALAAnAGcAZABiAEMAbwBuAHMAdABhAG4AdABzACcALAAnAEkAbgBkAGkAYwBhAHQAbwByACAAZgBvAHIAIABOAFUATABMACAAKAB1AG4AZABlAGYAaQBuAGUAZAApACAAdgBhAGwAdQBlAHMALgAnAA=="),
                                    "" }
                             ));

                             sqlExec(SysUtils.Format(getCmd(ctables.SQLCSVInsertParams), new object[] {
                                    _tableName,
                                    _fldName,
                                    cs.akt("JwBTAFUATQAnACwAJwBnAGQAYgBTAHQAYQB0AGkAcwB0AGkAYwBzACcALAAnAEYAaQBuAGQAcwAgAHQAaABlACAAcwB1AG0AIABvAGYAIABhACAAYwBvAGwAdQBtAG4AJwAnAHMAIAB0AGUAcwB0AGkAbgBnACAAYwBvAG0AbQBvAG4AIAB2AGEAbAB1AGUAcwAuACcA"),
                                    "" }
                             ));

                             sqlExec(SysUtils.Format(getCmd(ctables.SQLCSVInsertParams), new object[] {
                                    _tableName,
                                    _fldName,
                                    cs.akt("JwBUAFIAVQBFACcALAAnAGcAZABiAEMAbwBuAHMAdABhAG4AdABzACcALAAnAEkAbgBkAGkAYwBhAHQAbwByACAAZgBvAHIAIABwAG8AcwBpAHQAaQB2AGUAIABiAG8AbwBsAGUAYQBuACAAdgBhAGwAdQBlAHMALgAnAA=="),
                                    "" }
                             ));
                         }
                         catch (System.Exception ex) { Elrevia.Delphi.Units.System.systemfint = ex; Elrevia.Delphi.Units.System.systemfint = null; };
                     }
                 }
                 finally
                 {
                     // The commit is in finally and tests the same flag as the start, so start and
                     // commit stay paired. Statements that failed inside the caught blocks do not
                     // prevent the commit of the ones that succeeded.
                     if (options.RestructTransact)
                         sqlTransactCommit();
                 }
             }
         }

         /// <summary>
         /// Update master system tables. This macro is leaved for derived layers.
         /// </summary>
         protected internal virtual void macroMasterUpdate(
                      [System.Runtime.InteropServices.In] TGIS_Extent _extent,
                      [System.Runtime.InteropServices.In] TGIS_ShapeType _type,
                      [System.Runtime.InteropServices.In] string _name
                  )
         {
         }
    }

}
