' Los tests (tests/021_OEALINEACIONESMULTIDEPORTEMYSQL.Tests) llaman a los formularios, módulos y controles, que son Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("021_OEALINEACIONESMULTIDEPORTEMYSQL.Tests")>
