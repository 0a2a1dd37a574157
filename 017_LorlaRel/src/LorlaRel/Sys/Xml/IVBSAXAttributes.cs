// MSXML's SAX attribute list and error handler, declared beside the other IVBSAX interfaces of
// this interop unit (XMLNodeList.cs) in the type library's member order. The SAX handlers of the
// GML, GPX, KML and WMS readers read attributes through it.
namespace LorlaRel.Sys.Xml
{
    /// <summary>
    /// Interface IVBSAXAttributes.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.Guid("10DC0586-132B-4CAC-8BB3-DB00AC8B7EE0")]
    [System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)]
    public interface IVBSAXAttributes
    {
        int length { get; }
        string getURI([System.Runtime.InteropServices.In] int nIndex);
        string getLocalName([System.Runtime.InteropServices.In] int nIndex);
        string getQName([System.Runtime.InteropServices.In] int nIndex);
        int getIndexFromName([System.Runtime.InteropServices.In] string strURI, [System.Runtime.InteropServices.In] string strLocalName);
        int getIndexFromQName([System.Runtime.InteropServices.In] string strQName);
        string getType([System.Runtime.InteropServices.In] int nIndex);
        string getTypeFromName([System.Runtime.InteropServices.In] string strURI, [System.Runtime.InteropServices.In] string strLocalName);
        string getTypeFromQName([System.Runtime.InteropServices.In] string strQName);
        string getValue([System.Runtime.InteropServices.In] int nIndex);
        string getValueFromName([System.Runtime.InteropServices.In] string strURI, [System.Runtime.InteropServices.In] string strLocalName);
        string getValueFromQName([System.Runtime.InteropServices.In] string strQName);
    }

    /// <summary>
    /// Interface IVBSAXErrorHandler.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.Guid("D963D3FE-173C-4862-9095-B92F66995F52")]
    [System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)]
    public interface IVBSAXErrorHandler
    {
        void error([System.Runtime.InteropServices.In] IVBSAXLocator oLocator, ref string strErrorMessage, [System.Runtime.InteropServices.In] int nErrorCode);
        void fatalError([System.Runtime.InteropServices.In] IVBSAXLocator oLocator, ref string strErrorMessage, [System.Runtime.InteropServices.In] int nErrorCode);
        void ignorableWarning([System.Runtime.InteropServices.In] IVBSAXLocator oLocator, ref string strErrorMessage, [System.Runtime.InteropServices.In] int nErrorCode);
    }
}
