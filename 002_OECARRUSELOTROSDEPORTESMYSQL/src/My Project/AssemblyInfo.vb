' Los tests (tests/002_OECARRUSELOTROSDEPORTESMYSQL.Tests) llaman a los formularios, módulos y controles del carrusel, que son Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("002_OECARRUSELOTROSDEPORTESMYSQL.Tests")>
