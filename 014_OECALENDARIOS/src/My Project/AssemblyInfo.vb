' Los tests (tests/014_OECALENDARIOS.Tests) llaman a los módulos y controles del calendario, que son Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("014_OECALENDARIOS.Tests")>
