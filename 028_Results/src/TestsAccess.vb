' The startup test (tests/Results.Tests) runs Program's own steps, which are Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Results.Tests")>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("Results.Fenmedor.Tests")>
