' Los tests (tests/020_OERANKINGSEDITOR.Tests) llaman a los formularios, módulos y controles del editor, que son Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("020_OERANKINGSEDITOR.Tests")>
