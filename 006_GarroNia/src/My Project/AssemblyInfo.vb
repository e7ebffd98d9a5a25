' Los tests (tests/006_GarroNia.Tests) llaman a los formularios y módulos del importador, que son Friend.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("006_GarroNia.Tests")>
