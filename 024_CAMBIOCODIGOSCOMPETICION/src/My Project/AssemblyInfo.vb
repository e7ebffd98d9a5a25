' Los tests (tests/024_CAMBIOCODIGOSCOMPETICION.Tests) manejan los controles de los formularios, que son Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("024_CAMBIOCODIGOSCOMPETICION.Tests")>
