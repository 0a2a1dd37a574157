// The kernel's helper namespaces that the App files import. No type of theirs is used in these
// sources, so they are declared here with nothing in them.
namespace LorlaRel.NDK.Utils { }
namespace LorlaRel.NDK.Utils_Rtl2 { }
namespace LorlaRel.NDK.Utils_InteropServices { }
namespace LorlaRel.NDK.Utils_System { }
