' Los tests (tests/035_OEHISTORICOMOTOR.Tests) llaman a los formularios y módulos del programa, que son Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("035_OEHISTORICOMOTOR.Tests")>
