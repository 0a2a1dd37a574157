// Stand-in for the Delphi runtime: namespaces of Delphi units that the kernel's files import with 'using'
// (their members are reached through the unit classes, e.g. Elrevia.Vcl.Units.SysUtils).
namespace Elrevia.Delphi.Classes { }
namespace Elrevia.Delphi.Exceptions { }
namespace Elrevia.Delphi.Samples { }
namespace Elrevia.Delphi.Imports { }
namespace Elrevia.Delphi.Helpers { }
namespace Elrevia.Delphi.DataCommon { }
namespace Elrevia.Delphi.Consts { }
namespace Elrevia.Delphi.Serialization { }
namespace Elrevia.Delphi.SysUtils { }
namespace Elrevia.Delphi.Windows { }
