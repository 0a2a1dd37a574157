namespace LorlaRel.Sys.Adox
{
     /// <summary>
     /// User of a catalog, as the Users collection's indexer returns it. No caller in this build
     /// reads a member of it, so it is declared without members; under Mono there is no COM and
     /// nothing implements it.
     /// </summary>
    public interface _User
    {
    }
}
