''' <summary>
''' The window the Factory tab's Test button opens.
''' </summary>
Public Class frmTest
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        Me.Text = "Test"
    End Sub

End Class
