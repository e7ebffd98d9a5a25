Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports CLScripts = QUABEFEN.ClsScripts_2024

Partial Public Class frmWelrodorLio2024_ESP_PaginaCompleta
    Inherits System.Windows.Forms.Form

End Class
