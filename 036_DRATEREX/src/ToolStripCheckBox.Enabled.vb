''' <summary>
''' Lo que los diseñadores de este programa piden además a la casilla de 014 (ToolStripCheckBox.vb).
''' </summary>
Partial Public Class ToolStripCheckBox

    Public Property ToolStripCheckBoxEnabled As Boolean
        Get
            Return CheckBoxControl.Enabled
        End Get
        Set(value As Boolean)
            CheckBoxControl.Enabled = value
        End Set
    End Property

End Class
