' Los tests (tests/039_EVRAZO.Tests) llaman a los formularios, módulos y controles de la planificación, que son Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("039_EVRAZO.Tests")>
