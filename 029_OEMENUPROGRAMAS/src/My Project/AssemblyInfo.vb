' Los tests (tests/029_OEMENUPROGRAMAS.Tests; los de 022, su línea de órdenes) llaman a los módulos del menú, que son Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("029_OEMENUPROGRAMAS.Tests")>
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("022_QUAMETEC.Tests")>
