' Los tests (tests/018_OEMNTODRASARAMYSQL.Tests) llaman a los formularios, módulos y controles del mantenimiento, que son Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("018_OEMNTODRASARAMYSQL.Tests")>
