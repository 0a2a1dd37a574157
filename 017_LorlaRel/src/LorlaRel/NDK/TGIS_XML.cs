namespace LorlaRel.NDK
{
	using LorlaRel.Sys.Xml;

	/// <summary>
	/// The SAX reader that the WMS layer parses its capabilities and server errors with: the
	/// system's SAX XML reader (CoSAXXMLReader, a COM class) with the given handler as its content
	/// handler. Where COM is not there, the reader's creation throws a managed error.
	/// </summary>
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisXML")]
	public class TGIS_XML : System.IDisposable
	{
		private IVBSAXXMLReader FSAX;
		private T_SaxHandler FHandler;

		public TGIS_XML(T_SaxHandler _handler)
		{
			FHandler = _handler;
			FSAX = CoSAXXMLReader._Create(CoSAXXMLReader.SaxXmlReaderClassType.Instance);
			FSAX.contentHandler = _handler;
		}

		public IVBSAXXMLReader SAX
		{
			get { return FSAX; }
		}

		public virtual void Dispose()
		{
			FSAX = null;
			object handler = FHandler;
			LorlaRel.NDK.Units.GisDefs.FreeObject(ref handler);
			FHandler = null;
		}

		public void Free()
		{
			Elrevia.Delphi.TObjectHelper.Free(this);
		}
	}
}
