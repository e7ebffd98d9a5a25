' Los tests (tests/023_CalleDex.Tests) abren los formularios de la narración, que son Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("023_CalleDex.Tests")>
