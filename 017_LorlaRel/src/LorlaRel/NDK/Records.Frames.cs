// Frames shared by a kernel method and its helpers: the BT layer's header line split into key and
// value (ReadGridHeader/ReadHeaderLine), the legend grid wizard's count of step decimals
// (CountStepDecimals), and the SQL parameters read from a path (TGIS_DbAbstract's storage test).
namespace BtLayerHeaders
{
	internal struct ParsedLine
	{
		public string[] Tokens;
	}
}

namespace LorlaRel.NDK
{
	internal struct StepDecimals
	{
		public int dfu;
	}
}

namespace LorlaRel.NDK
{
	internal struct StorageParams
	{
		public string fda;
	}
}
