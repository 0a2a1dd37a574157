namespace LorlaRel.NDK
{
	using LorlaRel.Sys.Xml;

	/// <summary>
	/// The kernel's SAX reader that the WMS layer parses its capabilities and server errors with,
	/// and the GML, GPX and KML layers their files: a SAX XML reader over System.Xml's XmlReader
	/// (SaxXmlReader) with the given handler as its content handler.
	/// </summary>
	[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisXML")]
	public class TGIS_XML : System.IDisposable
	{
		private IVBSAXXMLReader FSAX;
		private T_SaxHandler FHandler;

		public TGIS_XML(T_SaxHandler _handler)
		{
			FHandler = _handler;
			FSAX = new SaxXmlReader();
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
