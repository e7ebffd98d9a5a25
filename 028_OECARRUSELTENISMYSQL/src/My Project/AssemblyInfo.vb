' Los tests (tests/028_OECARRUSELTENISMYSQL.Tests) llaman a los formularios, módulos y controles del carrusel, que son Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("028_OECARRUSELTENISMYSQL.Tests")>
