' Los tests (tests/005_SYDERIO.Tests) abren los formularios y leen los módulos, que son Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("005_SYDERIO.Tests")>
