' Declares the designer half of a Windows Forms window, whose controls are held in WithEvents
' fields: combo boxes, buttons, a data grid, check boxes, picture boxes, text boxes and a numeric
' spinner, arranged inside group boxes. The constructor builds those controls, and Dispose frees
' the component container before handing off to the base form. Because the fields are WithEvents,
' handler methods elsewhere in this partial class can bind to them with Handles clauses. The four
' plain fields at the end hold per-instance state that the class's other members share.
Imports System.Data.SqlClient
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmAgendaPruebasStats
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent must run before any other code reads the control fields, because they
    ''' stay Nothing until it creates them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes the base Dispose run even if disposing the container throws, so
        ' the form's own resources are still released.
        Try
            ' When disposing is False the call comes from finalization, so managed objects must
            ' not be touched; components can also be Nothing if nothing was added to the
            ' container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend gives code in the same assembly access to each control, and WithEvents means
    ''' assigning a new control to a field moves its Handles-bound handlers to the new control.
    ''' </summary>
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Frame2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents CbEstadios As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents CbTv As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents cbEstado As System.Windows.Forms.ComboBox
    Friend WithEvents btnXml As System.Windows.Forms.Button
    Friend WithEvents btnCancelar As System.Windows.Forms.Button
    Friend WithEvents btnDirecto As System.Windows.Forms.Button
    Friend WithEvents btnResultados As System.Windows.Forms.Button
    Friend WithEvents btnEliminar As System.Windows.Forms.Button
    Friend WithEvents btnModificar As System.Windows.Forms.Button
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureDTO As System.Windows.Forms.PictureBox
    Friend WithEvents chkDTO As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBAN As System.Windows.Forms.PictureBox
    Friend WithEvents chkESP As System.Windows.Forms.CheckBox
    Friend WithEvents btnAñadir As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Txt_Utc As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownH As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtHora As System.Windows.Forms.TextBox
    Friend WithEvents txtHorPek As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbFechas As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cbFas As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cbPru As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cbMod As System.Windows.Forms.ComboBox
    Friend WithEvents cbDep As System.Windows.Forms.ComboBox
    Friend WithEvents GroupFlex As System.Windows.Forms.GroupBox
    Friend WithEvents DG1 As System.Windows.Forms.DataGridView
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents labelPTE As System.Windows.Forms.Label
    Friend WithEvents FrameSerie As System.Windows.Forms.GroupBox
    Friend WithEvents CbSerie As System.Windows.Forms.ComboBox
    Friend WithEvents btnBuscar3 As System.Windows.Forms.Button
    Friend WithEvents btnBuscar As System.Windows.Forms.Button
    Friend WithEvents btnBuscar2 As System.Windows.Forms.Button
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents CbEnf As System.Windows.Forms.ComboBox
    Friend WithEvents BtnActHora As System.Windows.Forms.Button
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents cbMedalla As System.Windows.Forms.ComboBox
    Friend WithEvents Button1 As System.Windows.Forms.Button

    ''' <summary>
    ''' These fields start at 0, 0 and False, and they keep their values for the form's lifetime, so
    ''' one event handler can leave state for another to read.
    ''' </summary>
    Dim iOldselRow As Integer
    Dim idAgendaPruebaSel As Long
    Dim bActivateMe As Boolean
    Dim iPorcedencia As Integer
End Class
