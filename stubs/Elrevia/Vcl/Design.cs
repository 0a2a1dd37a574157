// Stand-in written from its callers: the design-time units DesignIntf and DesignEditors, which the
// viewer unit names in its uses clause but whose members it never calls at run time.
namespace Elrevia.Vcl.Design.DesignIntf { }
namespace Elrevia.Vcl.Design.DesignEditors { }
