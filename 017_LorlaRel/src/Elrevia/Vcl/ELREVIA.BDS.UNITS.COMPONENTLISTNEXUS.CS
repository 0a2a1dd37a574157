using System.ComponentModel;

namespace Elrevia.Vcl
{
	internal delegate void TComponentListNexusEvent(object Sender, Component AComponent);
}
