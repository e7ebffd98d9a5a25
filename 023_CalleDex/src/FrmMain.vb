' Declares the main form's fields with no logic of their own: short, integer and string selection
' values, ArrayControles groupings of list boxes, text boxes and labels, and two short values.
Imports System
Imports System.IO.Ports
Imports System.Threading
Imports System.Windows
Imports GarraRexFirebird


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class FrmMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer


    Dim OldRowSel As Short
    Dim OptionSelected As Short
    Dim lNidSel As Integer
    Dim NBSel As String

    Dim LstPil As ArrayControles(Of ListBox)
    Dim Txt88 As ArrayControles(Of TextBox)
    Dim Label88 As ArrayControles(Of Label)

    Dim Lef_LstPil_1 As Short
    Dim Lef_LstPil_0 As Short

#Region "Componentes"

#End Region

End Class
