''' <summary>
''' 040 (QUABEFEN) imports OE_DLL_XML_MYSQL_64.Modulos_Generales: the module that 004 lends this library
''' (Crear_Directorios, CNC_Comprobar_Nodos_Xml ...) is public here, so that import binds.
''' </summary>
Partial Public Module Modulos_Generales
End Module
