// Stand-in for the Delphi VCL: namespaces of VCL units (and the ADO type library unit ADOInt) that the
// kernel's files import with 'using'; their members are reached through the unit classes
// (e.g. Elrevia.Vcl.Units.Graphics, Elrevia.Vcl.Units.WinUtils) and the Elrevia.Vcl types.
namespace Elrevia.Vcl.FileCtrl { }
namespace Elrevia.Vcl.Forms { }
namespace Elrevia.Vcl.Graphics { }
namespace Elrevia.Vcl.StdCtrls { }
namespace Elrevia.Vcl.Toolwin { }
namespace Elrevia.Vcl.WinUtils { }
namespace ADOInt { }
