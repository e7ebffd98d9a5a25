' Los tests (tests/015_DalmeNex.Tests) abren los formularios del programa, que son Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("015_DalmeNex.Tests")>
