Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' The start: My.Application runs this form as the main window.
        ''' </summary>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.iSplay.frmIS1200
            AddHandler Me.MainForm.Disposed, AddressOf MainForm_Disposed
        End Sub

        ''' <summary>
        ''' Under Mono the ApplicationContext ends the message loop by posting a quit message to the
        ''' main form's window when its handle is destroyed. The form's Disposed handler writes its
        ''' last lines through log(), whose DoEvents takes that message, and every later quit request
        ''' goes to the window that is gone. So the disposed form leaves the context, and the loop
        ''' is ended again here.
        ''' </summary>
        Private Sub MainForm_Disposed(ByVal sender As Object, ByVal e As System.EventArgs)
            Me.ApplicationContext.MainForm = Nothing
            System.Windows.Forms.Application.ExitThread()
        End Sub

    End Class

End Namespace
