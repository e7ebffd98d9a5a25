' Los tests (tests/032_OeResultadosEnvios.Tests) llaman a los formularios y controles del programa, que son Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("032_OeResultadosEnvios.Tests")>
