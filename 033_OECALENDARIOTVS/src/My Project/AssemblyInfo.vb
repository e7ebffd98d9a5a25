' Los tests (tests/033_OECALENDARIOTVS.Tests) manejan los controles de los formularios, que son Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("033_OECALENDARIOTVS.Tests")>
