// Namespaces of the kernel's units that its files import with 'using' but that hold no type of their own
// in this kernel (their members stand in LorlaRel.NDK, LorlaRel.NDK.Units and LorlaRel.Sys).
namespace LorlaRel.RTL { }
namespace LorlaRel.Utils { }
namespace LorlaRel.Sys.DB { }
namespace LorlaRel.NDK.ADO { }
namespace LorlaRel.NDK.CS { }
namespace LorlaRel.NDK.Controls { }
namespace LorlaRel.NDK.EMF { }
namespace LorlaRel.NDK.RoseLink { }
namespace LorlaRel.NDK.Serialization { }
namespace LorlaRel.NDK.ThirdParty.System.Data { }
namespace LorlaRel.NDK.WDK { }
namespace LorlaRel.NDK.Units.Controls { }
namespace LorlaRel.NDK.Units.Native { }
namespace LorlaRel.NDK.Units.Transformation { }
namespace oK9LwIAIlP7aS8Gimry { }
