// The C# test project drives the screens through their internal controls, helpers and reports.
[assembly: System.Runtime.CompilerServices.InternalsVisibleTo("CSTests")]
