Imports System.Runtime.CompilerServices

<Assembly: InternalsVisibleTo("003_NORDABEX.Tests")>
