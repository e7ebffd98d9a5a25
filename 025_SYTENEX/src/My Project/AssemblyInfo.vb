Imports System.Runtime.CompilerServices

<Assembly: InternalsVisibleTo("025_SYTENEX.Tests")>
