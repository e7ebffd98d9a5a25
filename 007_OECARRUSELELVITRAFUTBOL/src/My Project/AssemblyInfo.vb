' Los tests (tests/007_OECARRUSELELVITRAFUTBOL.Tests) llaman a los formularios, módulos y controles del carrusel, que son Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("007_OECARRUSELELVITRAFUTBOL.Tests")>
