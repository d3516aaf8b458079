Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' The start: My.Application runs this form as the main window.
        ''' </summary>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.iSplay.frmIS1200
        End Sub

    End Class

End Namespace
