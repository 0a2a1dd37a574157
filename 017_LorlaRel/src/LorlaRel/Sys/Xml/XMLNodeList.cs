namespace LorlaRel.Sys.Xml
{
    /// <summary>
    /// Interface IVBSAXContentHandler.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.Guid("2ED7290A-4DD5-4B46-BB26-4E4155E77FAA")]
    [System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)]
    public interface IVBSAXContentHandler
    {
        /// <summary>
        /// Implementation of _Set_documentLocator method for  interface _Set_documentLocator.
        /// </summary>
        /// <param name="Param1">Param1.</param>
        void _Set_documentLocator([System.Runtime.InteropServices.In] IVBSAXLocator Param1);
        
        /// <summary>
        /// Implementation of startDocument method for  interface startDocument.
        /// </summary>
        void startDocument();
        
        /// <summary>
        /// Implementation of endDocument method for  interface endDocument.
        /// </summary>
        void endDocument();
        
        /// <summary>
        /// Implementation of startPrefixMapping method for  interface startPrefixMapping.
        /// </summary>
        /// <param name="strPrefix">strPrefix.</param>
        /// <param name="strURI">strURI.</param>
        void startPrefixMapping(ref string strPrefix, ref string strURI);
        
        /// <summary>
        /// Implementation of endPrefixMapping method for  interface endPrefixMapping.
        /// </summary>
        /// <param name="strPrefix">strPrefix.</param>
        void endPrefixMapping(ref string strPrefix);
        
        /// <summary>
        /// Implementation of startElement method for  interface startElement.
        /// </summary>
        /// <param name="strNamespaceURI">strNamespaceURI.</param>
        /// <param name="strLocalName">strLocalName.</param>
        /// <param name="strQName">strQName.</param>
        /// <param name="oAttributes">oAttributes.</param>
        void startElement(ref string strNamespaceURI, ref string strLocalName, ref string strQName, 
                          [System.Runtime.InteropServices.In] IVBSAXAttributes oAttributes);

        /// <summary>
        /// Implementation of endElement method for  interface endElement.
        /// </summary>
        /// <param name="strNamespaceURI">strNamespaceURI.</param>
        /// <param name="strLocalName">strLocalName.</param>
        /// <param name="strQName">strQName.</param>
        void endElement(ref string strNamespaceURI, ref string strLocalName, ref string strQName);
        
        /// <summary>
        /// Implementation of characters method for  interface characters.
        /// </summary>
        /// <param name="strChars">strChars.</param>
        void characters(ref string strChars);
        
        /// <summary>
        /// Implementation of ignorableWhitespace method for  interface ignorableWhitespace.
        /// </summary>
        /// <param name="strChars">strChars.</param>
        void ignorableWhitespace(ref string strChars);
        
        /// <summary>
        /// Implementation of processingInstruction method for  interface processingInstruction.
        /// </summary>
        /// <param name="strTarget">strTarget.</param>
        /// <param name="strData">strData.</param>
        void processingInstruction(ref string strTarget, ref string strData);
        
        /// <summary>
        /// Implementation of skippedEntity method for  interface skippedEntity.
        /// </summary>
        /// <param name="strName">strName.</param>
        void skippedEntity(ref string strName);
    }

    /// <summary>
    /// Interface IVBSAXDTDHandler.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.Guid("24FB3297-302D-4620-BA39-3A732D850558")]
    [System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)]
    public interface IVBSAXDTDHandler
    {
        /// <summary>
        /// Implementation of notationDecl method for  interface notationDecl.
        /// </summary>
        /// <param name="strName">strName.</param>
        /// <param name="strPublicId">strPublicId.</param>
        /// <param name="strSystemId">strSystemId.</param>
        void notationDecl(ref string strName, ref string strPublicId, ref string strSystemId);
        
        /// <summary>
        /// Implementation of unparsedEntityDecl method for  interface unparsedEntityDecl.
        /// </summary>
        /// <param name="strName">strName.</param>
        /// <param name="strPublicId">strPublicId.</param>
        /// <param name="strSystemId">strSystemId.</param>
        /// <param name="strNotationName">strNotationName.</param>
        void unparsedEntityDecl(ref string strName, ref string strPublicId, ref string strSystemId, 
                                ref string strNotationName);
    }

    /// <summary>
    /// Interface IVBSAXDeclHandler.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)]
    [System.Runtime.InteropServices.Guid("E8917260-7579-4BE1-B5DD-7AFBFA6F077B")]
    public interface IVBSAXDeclHandler
    {
        /// <summary>
        /// Implementation of elementDecl method for  interface elementDecl.
        /// </summary>
        /// <param name="strName">strName.</param>
        /// <param name="strModel">strModel.</param>
        void elementDecl(ref string strName, ref string strModel);
        
        /// <summary>
        /// Implementation of attributeDecl method for  interface attributeDecl.
        /// </summary>
        /// <param name="strElementName">strElementName.</param>
        /// <param name="strAttributeName">strAttributeName.</param>
        /// <param name="strType">strType.</param>
        /// <param name="strValueDefault">strValueDefault.</param>
        /// <param name="strValue">strValue.</param>
        void attributeDecl(ref string strElementName, ref string strAttributeName, ref string strType, 
                           ref string strValueDefault, ref string strValue);
        
        /// <summary>
        /// Implementation of internalEntityDecl method for  interface internalEntityDecl.
        /// </summary>
        /// <param name="strName">strName.</param>
        /// <param name="strValue">strValue.</param>
        void internalEntityDecl(ref string strName, ref string strValue);
        
        /// <summary>
        /// Implementation of externalEntityDecl method for  interface externalEntityDecl.
        /// </summary>
        /// <param name="strName">strName.</param>
        /// <param name="strPublicId">strPublicId.</param>
        /// <param name="strSystemId">strSystemId.</param>
        void externalEntityDecl(ref string strName, ref string strPublicId, ref string strSystemId);
    }
    
    /// <summary>
    /// Interface IVBSAXEntityResolver.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.Guid("0C05D096-F45B-4ACA-AD1A-AA0BC25518DC")]
    [System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)]
    public interface IVBSAXEntityResolver
    {
        /// <summary>
        /// Implementation of resolveEntity method for  interface resolveEntity.
        /// </summary>
        /// <param name="strPublicId">strPublicId.</param>
        /// <param name="strSystemId">strSystemId.</param>
        /// <returns>OleVariant.</returns>
        [return: Elrevia.Vcl.OleVariant]
        object resolveEntity(ref string strPublicId, ref string strSystemId);
    }
    
    /// <summary>
    /// Interface IVBSAXLexicalHandler.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.Guid("032AAC35-8C0E-4D9D-979F-E3B702935576")]
    [System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)]
    public interface IVBSAXLexicalHandler
    {
        /// <summary>
        /// Implementation of startDTD method for  interface startDTD.
        /// </summary>
        /// <param name="strName">strName.</param>
        /// <param name="strPublicId">strPublicId.</param>
        /// <param name="strSystemId">strSystemId.</param>
        void startDTD(ref string strName, ref string strPublicId, ref string strSystemId);
        
        /// <summary>
        /// Implementation of endDTD method for  interface endDTD.
        /// </summary>
        void endDTD();
        
        /// <summary>
        /// Implementation of startEntity method for  interface startEntity.
        /// </summary>
        /// <param name="strName">strName.</param>
        void startEntity(ref string strName);
        
        /// <summary>
        /// Implementation of endEntity method for  interface endEntity.
        /// </summary>
        /// <param name="strName">strName.</param>
        void endEntity(ref string strName);
        
        /// <summary>
        /// Implementation of startCDATA method for  interface startCDATA.
        /// </summary>
        void startCDATA();
        
        /// <summary>
        /// Implementation of endCDATA method for  interface endCDATA.
        /// </summary>
        void endCDATA();
        
        /// <summary>
        /// Implementation of comment method for  interface comment.
        /// </summary>
        /// <param name="strChars">strChars.</param>
        void comment(ref string strChars);
    }
    
    /// <summary>
    /// Interface IVBSAXLocator.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.Guid("796E7AC5-5AA2-4EFF-ACAD-3FAAF01A3288")]
    [System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)]
    public interface IVBSAXLocator
    {
        /// <summary>
        /// Gets column number.
        /// </summary>
        /// <returns>Value of Integer.</returns>
        [System.ComponentModel.Browsable(false)]
        int columnNumber { get; }
        
        /// <summary>
        /// Gets line number.
        /// </summary>
        /// <returns>Value of Integer.</returns>
        [System.ComponentModel.Browsable(false)]
        int lineNumber { get; }
        
        /// <summary>
        /// Gets publicId.
        /// </summary>
        /// <returns>Value of WideString.</returns>
        [System.ComponentModel.Browsable(false)]
        string publicId { get; }
        
        /// <summary>
        /// Gets systemId.
        /// </summary>
        /// <returns>Value of WideString.</returns>
        [System.ComponentModel.Browsable(false)]
        string systemId { get; }
    }
    
    /// <summary>
    /// Interface IVBSAXXMLReader.
    /// </summary>
    [System.Runtime.InteropServices.Guid("8C033CAA-6CD6-4F73-B728-4531AF74945F")]
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)]
    public interface IVBSAXXMLReader
    {
        /// <summary>
        /// Gets feature.
        /// </summary>
        /// <param name="strName">strName.</param>
        /// <returns>WordBool.</returns>
        Elrevia.Delphi.WordBool getFeature([System.Runtime.InteropServices.In] string strName);
        /// <summary>
        /// Sets feature.
        /// </summary>
        /// <param name="strName">strName.</param>
        /// <param name="fValue">fValue.</param>
        void putFeature([System.Runtime.InteropServices.In] string strName, 
                        Elrevia.Delphi.WordBool fValue);
        /// <summary>
        /// Gets property.
        /// </summary>
        /// <param name="strName">strName.</param>
        /// <returns>OleVariant.</returns>
        [return: Elrevia.Vcl.OleVariant]
        object getProperty([System.Runtime.InteropServices.In] string strName);
        /// <summary>
        /// Sets property.
        /// </summary>
        /// <param name="strName">strName.</param>
        /// <param name="varValue">varValue.</param>
        void putProperty([System.Runtime.InteropServices.In] string strName, 
                         [Elrevia.Vcl.OleVariant] object varValue);
        /// <summary>
        /// Gets or sets entityResolver.
        /// </summary>
        /// <returns>Value of IVBSAXEntityResolver.</returns>
        [System.ComponentModel.Browsable(false)]
        IVBSAXEntityResolver entityResolver { 
            // The getter has to stay ahead of the setter. On a ComImport dual interface,
            // declaration order fixes the vtable slots, and swapping the accessors would call the
            // wrong native entry.
            get; 
            // The In marker on the setter's value parameter marshals the resolver into the parser
            // only; nothing written to it during the call is copied back to the caller.
            [param: System.Runtime.InteropServices.In]
            set; }
        
        /// <summary>
        /// Gets or sets contentHandler.
        /// </summary>
        /// <returns>Value of IVBSAXContentHandler.</returns>
        [System.ComponentModel.Browsable(false)]
        IVBSAXContentHandler contentHandler { 
            // Accessor order is part of the binary layout. The getter slot comes first, then the
            // setter, matching the native interface this type imports.
            get; 
            // The handler passed here is marshaled in only. The parser raises its document
            // callbacks through it, so it must stay alive until the parse that uses it has
            // returned.
            [param: System.Runtime.InteropServices.In]
            set; }
        
        /// <summary>
        /// Gets or sets dtdHandler.
        /// </summary>
        /// <returns>Value of IVBSAXDTDHandler.</returns>
        [System.ComponentModel.Browsable(false)]
        IVBSAXDTDHandler dtdHandler { 
            // Keep this getter before its setter and keep this property between contentHandler and
            // errorHandler. Moving either shifts every later vtable slot, including those of parse
            // and parseURL.
            get; 
            // The value is passed in only. A null reference reaches the native side as a null
            // interface pointer.
            [param: System.Runtime.InteropServices.In]
            set; }
        
        /// <summary>
        /// Gets or sets errorHandler.
        /// </summary>
        /// <returns>Value of IVBSAXErrorHandler.</returns>
        [System.ComponentModel.Browsable(false)]
        IVBSAXErrorHandler errorHandler { 
            // The getter comes first so that it fills the slot the native interface expects. Every
            // member declared after it depends on this order staying as it is.
            get; 
            // The error handler is handed to the parser by the In-only value parameter. Replacing
            // it between parses does not change an interface the caller already holds.
            [param: System.Runtime.InteropServices.In]
            set; }
        
        /// <summary>
        /// Gets or sets baseURL.
        /// </summary>
        /// <returns>Value of WideString.</returns>
        [System.ComponentModel.Browsable(false)]
        string baseURL { 
            // As with the handler properties, the getter has to come before the setter. Reordering
            // accessors or members of this dual interface breaks calls made through the vtable.
            get; 
            // The string is marshaled in only, as a COM string. Changes the parser makes to it are
            // seen only by reading the property again.
            [param: System.Runtime.InteropServices.In]
            set; }
        
        /// <summary>
        /// Gets or sets secureBaseURL.
        /// </summary>
        /// <returns>Value of WideString.</returns>
        [System.ComponentModel.Browsable(false)]
        string secureBaseURL { 
            // This is the last property before parse and parseURL. Any member inserted above it
            // moves their slots, and native calls would then run the wrong method.
            get; 
            // The In marker makes the assigned string one-way. The parser receives a copy and the
            // managed string stays unchanged.
            [param: System.Runtime.InteropServices.In]
            set; }
        
        /// <summary>
        /// Implementation of parse method for  interface parse.
        /// </summary>
        /// <param name="varInput">varInput.</param>
        void parse([Elrevia.Vcl.OleVariant] object varInput);
        
        /// <summary>
        /// Implementation of parseURL method for  interface parseURL.
        /// </summary>
        /// <param name="strURL">strURL.</param>
        void parseURL([System.Runtime.InteropServices.In] string strURL);
    }
}
