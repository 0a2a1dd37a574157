// The handler ComponentAdapter calls when a component it refers to is removed (opRemove),
// written from ComponentAdapter: the adapter passes itself and the component being removed.
namespace VclComponents
{
  internal delegate void ComponentNotify(object Sender, System.ComponentModel.Component AComponent);
}
