' Los tests (tests/012_SolteMex.Tests) leen los módulos del programa.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("012_SolteMex.Tests")>
