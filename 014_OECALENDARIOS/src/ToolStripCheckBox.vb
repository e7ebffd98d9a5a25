''' <summary>
''' Casilla de verificación para una barra de herramientas (ToolStrip): aloja un CheckBox.
''' </summary>
Public Class ToolStripCheckBox
    Inherits ToolStripControlHost

    Public Event CheckedChanged As EventHandler

    Public Sub New()
        MyBase.New(New CheckBox())
        CheckBoxControl.BackColor = Color.Transparent
        AddHandler CheckBoxControl.CheckedChanged, Sub(s, e) RaiseEvent CheckedChanged(Me, e)
    End Sub

    Public ReadOnly Property CheckBoxControl As CheckBox
        Get
            Return CType(Control, CheckBox)
        End Get
    End Property

    Public Property Checked As Boolean
        Get
            Return CheckBoxControl.Checked
        End Get
        Set(value As Boolean)
            CheckBoxControl.Checked = value
        End Set
    End Property

End Class
