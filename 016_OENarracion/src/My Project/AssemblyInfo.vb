' Los tests (tests/016_OENarracion.Tests) abren la ventana de narración, que es Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("016_OENarracion.Tests")>
