/*
 * Creates the master tables of the personal-geodatabase layer inside one restructure transaction,
 * and does nothing on a read-only layer. Each block runs one stored command from the command list
 * (positions 0 to 30, plus 78) and then zero or more statements built from templates 125 to 128.
 * Each of those templates is filled with three arguments that are passed through cs.akt. Every
 * block catches its own exceptions, so a failure ends only that block and the next one still runs.
 * The transaction is committed in a finally.
 */
using cs = Elrevia.Delphi.cs;
using System;

namespace LorlaRel.NDK
{
    public abstract partial class TGIS_LayerSqlPgdbAbstract:LorlaRel.NDK.TGIS_LayerVector
    {

    	/// <summary>
    	/// Relies on oGisDb being initialized and connected and on the command list, both of which
    	/// macroConnect sets up. Without them, getCmd and sqlExec have nothing to work with.
    	/// </summary>
    	protected internal virtual void macroMasterCreate(){
        	// On a read-only layer no transaction is opened and nothing is executed, so the call
        	// simply returns.
        	if(!isReadOnly) { 
            	// The start sits outside the try. If it throws, no commit is attempted. Once it
            	// succeeds, the finally commits whatever the blocks managed to execute.
            	oGisDb.sqlTransactRestructStart();
            	try{
            		// Each block pairs the statement stored at one command position with the
            		// formatted statements after it. The catch sets Elrevia.Delphi.Units.System.Ex
            		// and clears it at once, so the error is dropped and only the rest of this
            		// block is skipped.
            		try {
            			// A plain command position is executed exactly as stored, with no Format
            			// arguments.
            			oGisDb.sqlExec(getCmd( 0));
            			// Format fills template 126 in order with the three arguments. The
            			// template text is read from the command list at run time, so the
            			// resulting SQL is decided by the dialect's templates, not by this method.
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 126), new object[]{cs.akt(""), cs.akt("RwBEAEIAXwBBAG4AbgBvAFMAeQBtAGIAbwBsAHMA"), cs.akt("SQBEAA==")}));
            		}catch(System.Exception E){Elrevia.Delphi.Units.System.Ex = E; Elrevia.Delphi.Units.System.Ex = null;}
            		// Because failures are swallowed, a block never learns whether an earlier
            		// block succeeded. The blocks simply run in the fixed order written here.
            		try {
            			oGisDb.sqlExec(getCmd( 1));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 126), new object[]{cs.akt("QQB0AHQAcgBpAGIAdQB0AGUAUgB1AGwAZQBCAHkAUgB1AGwAZQBJAGQA"), cs.akt("RwBEAEIAXwBBAHQAdAByAFIAdQBsAGUAcwA="), cs.akt("UgB1AGwAZQBJAEQA")}));
            		}catch(System.Exception E){Elrevia.Delphi.Units.System.Ex = E; Elrevia.Delphi.Units.System.Ex = null;}
            		try {
            			oGisDb.sqlExec(getCmd( 2));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 126), new object[]{cs.akt(""), cs.akt("RwBEAEIAXwBDAG8AZABlAGQARABvAG0AYQBpAG4AcwA="), cs.akt("RABvAG0AYQBpAG4ASQBEAA==")}));
            		}catch(System.Exception E){Elrevia.Delphi.Units.System.Ex = E; Elrevia.Delphi.Units.System.Ex = null;}
            		try {
            			oGisDb.sqlExec(getCmd( 3));
            			// Template 125 is used here instead of 126. Four templates, 125 to 128,
            			// are formatted in this method, and each call passes exactly three
            			// arguments.
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 125), new object[]{cs.akt(""), cs.akt("RwBEAEIAXwBEAGEAdABhAGIAYQBzAGUATABvAGMAawBzAA=="), cs.akt("TABvAGMAawBJAEQA")}));
            		}catch(System.Exception E){Elrevia.Delphi.Units.System.Ex = E; Elrevia.Delphi.Units.System.Ex = null;}
            		try {
            			oGisDb.sqlExec(getCmd( 4));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 125), new object[]{cs.akt(""), cs.akt("RwBEAEIAXwBEAGUAZgBhAHUAbAB0AFYAYQBsAHUAZQBzAA=="), cs.akt("")}));
            		}catch(System.Exception E){Elrevia.Delphi.Units.System.Ex = E; Elrevia.Delphi.Units.System.Ex = null;}
            		// This block runs two formatted statements after position 5. If the first,
            		// from template 128, throws, the second, from template 126, is never executed.
            		try {
            			oGisDb.sqlExec(getCmd( 5));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 128), new object[]{cs.akt(""), cs.akt(""), cs.akt("RABvAG0AYQBpAG4ATgBhAG0AZQAsAE8AdwBuAGUAcgA=")}));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 126), new object[]{cs.akt(""), cs.akt(""), cs.akt("SQBEAA==")}));
            		}catch(System.Exception E){Elrevia.Delphi.Units.System.Ex = E; Elrevia.Delphi.Units.System.Ex = null;}
            		try {
            			oGisDb.sqlExec(getCmd( 6));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 126), new object[]{cs.akt("RQBkAGcAZQBDAG8AbgBuAFIAdQBsAGUAQgB5AFIAdQBsAGUASQBEAA=="), cs.akt(""), cs.akt("UgB1AGwAZQBJAEQA")}));
            		}catch(System.Exception E){Elrevia.Delphi.Units.System.Ex = E; Elrevia.Delphi.Units.System.Ex = null;}
            		// Three formatted statements follow position 7. They run in order and stop at
            		// the first one that throws.
            		try {
            			oGisDb.sqlExec(getCmd( 7));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 126), new object[]{cs.akt("RQB4AHQAZQBuAHMAaQBvAG4AcwBCAHkAQwBMAFMASQBEAA=="), cs.akt(""), cs.akt("QwBMAFMASQBEAA==")}));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 126), new object[]{cs.akt("RQB4AHQAZQBuAHMAaQBvAG4AcwBCAHkATgBhAG0AZQA="), cs.akt(""), cs.akt("TgBhAG0AZQA=")}));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 126), new object[]{cs.akt(""), cs.akt(""), cs.akt("SQBEAA==")}));
            		}catch(System.Exception E){Elrevia.Delphi.Units.System.Ex = E; Elrevia.Delphi.Units.System.Ex = null;}
            		// Templates 127 and 126 are mixed within one block. The order of the calls
            		// inside the block is the order in which the statements reach the database.
            		try {
            			oGisDb.sqlExec(getCmd( 8));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 127), new object[]{cs.akt("RgBlAGEAdAB1AHIAZQBDAGwAYQBzAHMAQgB5AEcAZQBvAG0ATgBlAHQAdwBvAHIAawBJAEQA"), cs.akt("RwBEAEIAXwBGAGUAYQB0AHUAcgBlAEMAbABhAHMAcwBlAHMA"), cs.akt("RwBlAG8AbQBOAGUAdAB3AG8AcgBrAEkARAA=")}));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 127), new object[]{cs.akt("RgBlAGEAdAB1AHIAZQBDAGwAYQBzAHMAQgB5AEcAcgBhAHAAaABJAEQA"), cs.akt("RwBEAEIAXwBGAGUAYQB0AHUAcgBlAEMAbABhAHMAcwBlAHMA"), cs.akt("RwByAGEAcABoAEkARAA=")}));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 126), new object[]{cs.akt("RgBlAGEAdAB1AHIAZQBDAGwAYQBzAHMAQgB5AE8AYgBqAGUAYwB0AEMAbABhAHMAcwBJAEQA"), cs.akt("RwBEAEIAXwBGAGUAYQB0AHUAcgBlAEMAbABhAHMAcwBlAHMA"), cs.akt("")}));
            		}catch(System.Exception E){Elrevia.Delphi.Units.System.Ex = E; Elrevia.Delphi.Units.System.Ex = null;}
            		// Position 9 is followed by statements from three different templates (126,
            		// 128 and 125). A failure in any of them skips the ones after it, but not the
            		// next block.
            		try {
            			oGisDb.sqlExec(getCmd( 9));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 126), new object[]{cs.akt(""), cs.akt("RwBEAEIAXwBGAGUAYQB0AHUAcgBlAEQAYQB0AGEAcwBlAHQA"), cs.akt("SQBEAA==")}));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 128), new object[]{cs.akt("RgBlAGEAdAB1AHIAZQBEAGEAdABhAHMAZQB0AEIAeQBOAGEAbQBlAA=="), cs.akt("RwBEAEIAXwBGAGUAYQB0AHUAcgBlAEQAYQB0AGEAcwBlAHQA"), cs.akt("TgBhAG0AZQAsAE8AdwBuAGUAcgAsAEQAYQB0AGEAYgBhAHMAZQBOAGEAbQBlAA==")}));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 125), new object[]{cs.akt("RgBlAGEAdAB1AHIAZQBEAGEAdABhAHMAZQB0AEIAeQBTAFIASQBEAA=="), cs.akt("RwBEAEIAXwBGAGUAYQB0AHUAcgBlAEQAYQB0AGEAcwBlAHQA"), cs.akt("UwBSAEkARAA=")}));
            		}catch(System.Exception E){Elrevia.Delphi.Units.System.Ex = E; Elrevia.Delphi.Units.System.Ex = null;}
            		try {
            			oGisDb.sqlExec(getCmd( 10));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 125), new object[]{cs.akt(""), cs.akt("RwBEAEIAXwBGAGkAZQBsAGQASQBuAGYAbwA="), cs.akt("")}));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 125), new object[]{cs.akt(""), cs.akt("RwBEAEIAXwBGAGkAZQBsAGQASQBuAGYAbwA="), cs.akt("")}));
            		}catch(System.Exception E){Elrevia.Delphi.Units.System.Ex = E; Elrevia.Delphi.Units.System.Ex = null;}
            		// Both formatted statements of this block use template 125. The first error
            		// ends the block.
            		try {
            			oGisDb.sqlExec(getCmd( 11));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 125), new object[]{cs.akt("UwBSAEkARABfAEkAbgBkAGUAeAA="), cs.akt("RwBEAEIAXwBHAGUAbwBtAEMAbwBsAHUAbQBuAHMA"), cs.akt("UwBSAEkARAA=")}));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 125), new object[]{cs.akt(""), cs.akt("RwBEAEIAXwBHAGUAbwBtAEMAbwBsAHUAbQBuAHMA"), cs.akt("VABhAGIAbABlAE4AYQBtAGUA")}));
            		}catch(System.Exception E){Elrevia.Delphi.Units.System.Ex = E; Elrevia.Delphi.Units.System.Ex = null;}
            		try {
            			oGisDb.sqlExec(getCmd( 12));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 126), new object[]{cs.akt("SgBuAEMAbwBuAG4AUgB1AGwAZQBCAHkAUgB1AGwAZQBJAEQA"), cs.akt("RwBEAEIAXwBKAG4AQwBvAG4AbgBSAHUAbABlAHMA"), cs.akt("UgB1AGwAZQBJAEQA")}));
            		}catch(System.Exception E){Elrevia.Delphi.Units.System.Ex = E; Elrevia.Delphi.Units.System.Ex = null;}
            		// Template 128 runs before template 126 here, the reverse of the order used
            		// after position 9.
            		try {
            			oGisDb.sqlExec(getCmd( 13));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 128), new object[]{cs.akt(""), cs.akt("RwBEAEIAXwBOAGUAdABEAGEAdABhAHMAZQB0AHMA"), cs.akt("TgBhAG0AZQAsAE8AdwBuAGUAcgAsAEQAYQB0AGEAYgBhAHMAZQBOAGEAbQBlAA==")}));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 126), new object[]{cs.akt(""), cs.akt("RwBEAEIAXwBOAGUAdABEAGEAdABhAHMAZQB0AHMA"), cs.akt("SQBEAA==")}));
            		}catch(System.Exception E){Elrevia.Delphi.Units.System.Ex = E; Elrevia.Delphi.Units.System.Ex = null;}
            		// This is the longest block: four formatted statements follow position 14. A
            		// failure in the second one leaves the third and fourth unexecuted.
            		try {
            			oGisDb.sqlExec(getCmd( 14));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 126), new object[]{cs.akt(""), cs.akt("RwBEAEIAXwBPAGIAagBlAGMAdABDAGwAYQBzAHMAZQBzAA=="), cs.akt("SQBEAA==")}));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 127), new object[]{cs.akt("TwBiAGoAZQBjAHQAQwBsAGEAcwBzAEIAeQBEAGEAdABhAHMAZQB0AEkARAA="), cs.akt("RwBEAEIAXwBPAGIAagBlAGMAdABDAGwAYQBzAHMAZQBzAA=="), cs.akt("RABhAHQAYQBzAGUAdABJAEQA")}));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 127), new object[]{cs.akt(""), cs.akt("RwBEAEIAXwBPAGIAagBlAGMAdABDAGwAYQBzAHMAZQBzAA=="), cs.akt("TQBvAGQAZQBsAE4AYQBtAGUA")}));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 128), new object[]{cs.akt(""), cs.akt("RwBEAEIAXwBPAGIAagBlAGMAdABDAGwAYQBzAHMAZQBzAA=="), cs.akt("TgBhAG0AZQAsAE8AdwBuAGUAcgAsAEQAYQB0AGEAYgBhAHMAZQBOAGEAbQBlAA==")}));
            		}catch(System.Exception E){Elrevia.Delphi.Units.System.Ex = E; Elrevia.Delphi.Units.System.Ex = null;}
            		// Blocks with a single formatted statement, like this one, fail or succeed as
            		// a whole pair of statements.
            		try {
            			oGisDb.sqlExec(getCmd( 15));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 126), new object[]{cs.akt("UgBhAG4AZwBlAEQAbwBtAGEAaQBuAEIAeQBJAEQA"), cs.akt("RwBEAEIAXwBSAGEAbgBnAGUARABvAG0AYQBpAG4AcwA="), cs.akt("RABvAG0AYQBpAG4ASQBEAA==")}));
            		}catch(System.Exception E){Elrevia.Delphi.Units.System.Ex = E; Elrevia.Delphi.Units.System.Ex = null;}
            		try {
            			oGisDb.sqlExec(getCmd( 16));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 126), new object[]{cs.akt(""), cs.akt("RwBEAEIAXwBSAGEAcwB0AGUAcgBDAGEAdABhAGwAbwBnAHMA"), cs.akt("")}));
            		}catch(System.Exception E){Elrevia.Delphi.Units.System.Ex = E; Elrevia.Delphi.Units.System.Ex = null;}
            		try {
            			oGisDb.sqlExec(getCmd( 17));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 126), new object[]{cs.akt(""), cs.akt("RwBEAEIAXwBSAGUAbABDAGwAYQBzAHMAZQBzAA=="), cs.akt("SQBEAA==")}));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 128), new object[]{cs.akt(""), cs.akt("RwBEAEIAXwBSAGUAbABDAGwAYQBzAHMAZQBzAA=="), cs.akt("TgBhAG0AZQAsAE8AdwBuAGUAcgAsAEQAYQB0AGEAYgBhAHMAZQBOAGEAbQBlAA==")}));
            		}catch(System.Exception E){Elrevia.Delphi.Units.System.Ex = E; Elrevia.Delphi.Units.System.Ex = null;}
            		// Positions 19 and 78 both run as stored, without Format. This block runs
            		// before the block for position 18.
            		try{
            			oGisDb.sqlExec(getCmd( 19));
            			oGisDb.sqlExec(getCmd( 78));
            		}catch(System.Exception E){Elrevia.Delphi.Units.System.Ex = E; Elrevia.Delphi.Units.System.Ex = null;}
            		// Position 18 runs after position 19, so command positions are not executed in
            		// ascending order. Moving a block changes the order of the statements inside
            		// the transaction.
            		try {
            			oGisDb.sqlExec(getCmd( 18));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 126), new object[]{cs.akt(""), cs.akt("RwBEAEIAXwBSAGUAbABSAHUAbABlAHMA"), cs.akt("UgB1AGwAZQBJAEQA")}));
            		}catch(System.Exception E){Elrevia.Delphi.Units.System.Ex = E; Elrevia.Delphi.Units.System.Ex = null;}
            		try {
            			oGisDb.sqlExec(getCmd( 20));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 126), new object[]{cs.akt(""), cs.akt(""), cs.akt("SQBEAA==")}));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 125), new object[]{cs.akt("UgBlAHAAbABpAGMAYQBzAEIAeQBJAGQA"), cs.akt(""), cs.akt("UgBlAHAAbABpAGMAYQBJAEQA")}));
            		}catch(System.Exception E){Elrevia.Delphi.Units.System.Ex = E; Elrevia.Delphi.Units.System.Ex = null;}
            		// Like the block before it, this one formats template 126 and then a second
            		// statement. Its second statement uses template 126 again rather than 125.
            		try {
            			oGisDb.sqlExec(getCmd( 21));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 126), new object[]{cs.akt(""), cs.akt(""), cs.akt("SQBEAA==")}));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 126), new object[]{cs.akt("UgBlAHAAbABpAGMAYQBzAEIAeQBOAGEAbQBlAA=="), cs.akt(""), cs.akt("TgBhAG0AZQA=")}));
            		}catch(System.Exception E){Elrevia.Delphi.Units.System.Ex = E; Elrevia.Delphi.Units.System.Ex = null;}
            		try {
            			oGisDb.sqlExec(getCmd( 22));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 125), new object[]{cs.akt("UwBSAEkARABfAEkAbgBkAGUAeAA="), cs.akt("RwBEAEIAXwBTAHAAYQB0AGkAYQBsAFIAZQBmAHMA"), cs.akt("UwBSAEkARAA=")}));
            		}catch(System.Exception E){Elrevia.Delphi.Units.System.Ex = E; Elrevia.Delphi.Units.System.Ex = null;}
            		try {
            			oGisDb.sqlExec(getCmd( 23));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 126), new object[]{cs.akt(""), cs.akt(""), cs.akt("RABvAG0AYQBpAG4ASQBEAA==")}));
            		}catch(System.Exception E){Elrevia.Delphi.Units.System.Ex = E; Elrevia.Delphi.Units.System.Ex = null;}
            		// Template 126 is followed by template 125 here. Each is filled with its own
            		// three arguments.
            		try {
            			oGisDb.sqlExec(getCmd( 24));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 126), new object[]{cs.akt(""), cs.akt(""), cs.akt("SQBEAA==")}));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 125), new object[]{cs.akt("UwB1AGIAdAB5AHAAZQBCAHkAQwBsAGEAcwBzAEIAeQBJAEQA"), cs.akt(""), cs.akt("")}));
            		}catch(System.Exception E){Elrevia.Delphi.Units.System.Ex = E; Elrevia.Delphi.Units.System.Ex = null;}
            		try{
            			oGisDb.sqlExec(getCmd( 25));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 126), new object[]{cs.akt(""), cs.akt("RwBEAEIAXwBUAG8AbwBsAGIAbwB4AGUAcwA="), cs.akt("SQBEAA==")}));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 126), new object[]{cs.akt("VABvAG8AbABiAG8AeABlAHMAQgB5AE4AYQBtAGUA"), cs.akt("RwBEAEIAXwBUAG8AbwBsAGIAbwB4AGUAcwA="), cs.akt("TgBhAG0AZQA=")}));
            		}catch(System.Exception E){Elrevia.Delphi.Units.System.Ex = E; Elrevia.Delphi.Units.System.Ex = null;}
            		try{
            			oGisDb.sqlExec(getCmd( 26));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 126), new object[]{cs.akt(""), cs.akt("RwBEAEIAXwBUAG8AcABvAEMAbABhAHMAcwBlAHMA"), cs.akt("")}));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 125), new object[]{cs.akt(""), cs.akt("RwBEAEIAXwBUAG8AcABvAEMAbABhAHMAcwBlAHMA"), cs.akt("")}));
            		}catch(System.Exception E){Elrevia.Delphi.Units.System.Ex = E; Elrevia.Delphi.Units.System.Ex = null;}
            		// Position 28 runs before position 27, another place where the execution order
            		// differs from the numbering.
            		try {
            			oGisDb.sqlExec(getCmd( 28));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 126), new object[]{cs.akt(""), cs.akt(""), cs.akt("SQBEAA==")}));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 125), new object[]{cs.akt("VABvAHAAbwBsAG8AZwB5AEIAeQBEAGEAdABhAHMAZQB0AEkARAA="), cs.akt(""), cs.akt("RABhAHQAYQBzAGUAdABJAEQA")}));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 126), new object[]{cs.akt("VABvAHAAbwBsAG8AZwB5AEIAeQBJAEQA"), cs.akt(""), cs.akt("SQBEAA==")}));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 126), new object[]{cs.akt("VABvAHAAbwBsAG8AZwB5AEIAeQBOAGEAbQBlAA=="), cs.akt(""), cs.akt("TgBhAG0AZQA=")}));
            		}catch(System.Exception E){Elrevia.Delphi.Units.System.Ex = E; Elrevia.Delphi.Units.System.Ex = null;}
            		try {
            			oGisDb.sqlExec(getCmd( 27));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 126), new object[]{cs.akt(""), cs.akt(""), cs.akt("UgB1AGwAZQBHAFUASQBEAA==")}));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 126), new object[]{cs.akt(""), cs.akt(""), cs.akt("UgB1AGwAZQBJAEQA")}));
            		}catch(System.Exception E){Elrevia.Delphi.Units.System.Ex = E; Elrevia.Delphi.Units.System.Ex = null;}
            		// Template 128 is used once more here, after template 126, within the same
            		// block.
            		try{
            			oGisDb.sqlExec(getCmd( 29));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 126), new object[]{cs.akt(""), cs.akt("RwBEAEIAXwBVAHMAZQByAE0AZQB0AGEAZABhAHQAYQA="), cs.akt("SQBEAA==")}));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 128), new object[]{cs.akt("VQBzAGUAcgBNAGUAdABhAGQAYQB0AGEAQgB5AE4AYQBtAGUA"), cs.akt("RwBEAEIAXwBVAHMAZQByAE0AZQB0AGEAZABhAHQAYQA="), cs.akt("TgBhAG0AZQAsAE8AdwBuAGUAcgAsAEQAYQB0AGEAYgBhAHMAZQBOAGEAbQBlACwARABhAHQAYQBzAGUAdABUAHkAcABlAA==")}));
            		}catch(System.Exception E){Elrevia.Delphi.Units.System.Ex = E; Elrevia.Delphi.Units.System.Ex = null;}
            		// This is the last block: position 30 and one statement from template 126.
            		// After it only the commit remains.
            		try{
            			oGisDb.sqlExec(getCmd( 30));
            			oGisDb.sqlExec(Elrevia.Vcl.Units.SysUtils.Format(getCmd( 126), new object[]{cs.akt(""), cs.akt(""), cs.akt("SQBEAA==")}));
            		}catch(System.Exception E){Elrevia.Delphi.Units.System.Ex = E; Elrevia.Delphi.Units.System.Ex = null;}
            }finally { 
            	// The commit runs even when every block failed, so whichever statements did
            	// succeed are committed together.
            	oGisDb.sqlTransactRestructCommit(); 
            }} 
        }
    }
}
