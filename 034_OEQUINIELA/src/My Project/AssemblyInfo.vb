' Los tests (tests/034_OEQUINIELA.Tests) llaman a los formularios, módulos y controles de la quiniela, que son Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("034_OEQUINIELA.Tests")>
