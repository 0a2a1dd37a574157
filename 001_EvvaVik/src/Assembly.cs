using System.Reflection;

// Zakres informacji o zestawie jest określony przez następujący
// zestaw atrybutów. Zmień wartości tych atrybutów, aby zmodyfikować informacje
// piwane w skojarzonym zestawie.
[assembly: AssemblyTitle("Interop.EvvaVik")]
[assembly: AssemblyDescription("")]
[assembly: AssemblyConfiguration("")]
[assembly: AssemblyProduct("Interop.EvvaVik")]
[assembly: AssemblyTrademark("")]
[assembly: AssemblyCulture("")]

// Informacje o wersji zestawu składają się z następujących czterech wartości:
//
//      Wersja główna 
//      Wersja pomocnicza 
//      Numer kompilacji
//      Poprawka
//
[assembly: AssemblyVersion("8.4.0.0")]
