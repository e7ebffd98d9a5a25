' Los tests (tests/013_DORBEREL.Tests) llaman a los formularios, módulos y controles de la agencia, que son Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("013_DORBEREL.Tests")>
