namespace LorlaRel.Sys.Dao
{
  // The DAO type library's interfaces as the kernel's callers use them (CoDBEngine and the Jet branch
  // of the geomedia SQL layer, which writes a geometry field's properties): declarations only, with
  // the members called. Under Mono there is no COM, so no object implements them here and
  // CoDBEngine._Create fails before any of them is reached.

  public interface _DBEngine
  {
    Workspace CreateWorkspace(string Name, string UserName, string Password, object UseType);
  }

  public interface Workspace
  {
    Database OpenDatabase(string Name, object Options, object ReadOnly, object Connect);
    void Close();
  }

  public interface Database
  {
    TableDefs TableDefs { get; }
    void Close();
  }

  public interface TableDefs
  {
    _TableDef this[object Item] { get; }
  }

  public interface _TableDef
  {
    Fields Fields { get; }
  }

  public interface Fields
  {
    _Field this[object Item] { get; }
  }

  public interface _Field
  {
    Properties Properties { get; }
    Property CreateProperty(object Name, object Type, object Value, object DDL);
  }

  public interface Properties
  {
    void Append(object Object);
  }

  public interface Property
  {
  }
}
