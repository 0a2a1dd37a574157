// MSXML's writable attribute list as this interop unit names it (CoSAXAttributes._Create and
// CreateRemote return it, the unit's interface cache holds it); no caller uses a member of it, so it
// is declared without members. Under Mono there is no COM, so nothing implements it here.
namespace LorlaRel.Sys.Xml
{
    /// <summary>
    /// Interface IMXAttributes.
    /// </summary>
    public interface IMXAttributes
    {
    }
}
