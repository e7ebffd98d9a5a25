' Los tests (tests/029_OEMENUPROGRAMAS.Tests) llaman a los módulos del menú, que son Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("029_OEMENUPROGRAMAS.Tests")>
