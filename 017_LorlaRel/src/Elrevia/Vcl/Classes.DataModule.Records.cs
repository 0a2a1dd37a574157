// Frames shared by DefineProperties and its stored-test helpers: TDataModule's (the ancestor
// module being compared) and TObjectField's (the filer the properties are defined on).
namespace Elrevia.Vcl
{
	internal struct DataModuleAncestorFrame
	{
		public Elrevia.Vcl.TDataModule i2ObgHMb2;
	}
}

namespace bz
{
	internal struct EOrjOe7174t8fuptDw
	{
		public Elrevia.Vcl.TFiler i2ObgHMb2;
	}
}
