<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("008_WindowsApplication1.Tests")>
