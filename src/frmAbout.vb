''' <summary>
''' The About box: product name and version, closed with OK.
''' </summary>
Public Class frmAbout
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblProduct As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        lblProduct = New System.Windows.Forms.Label
        btnOK = New System.Windows.Forms.Button
        ' The label reads "<product name> V<product version>", the same format as the main
        ' window's title.
        lblProduct.Text = Application.ProductName & " V" & Application.ProductVersion
        lblProduct.Location = New System.Drawing.Point(12, 20)
        lblProduct.Size = New System.Drawing.Size(260, 20)
        btnOK.Text = "OK"
        btnOK.Location = New System.Drawing.Point(197, 60)
        Me.Text = "About " & Application.ProductName
        Me.ClientSize = New System.Drawing.Size(284, 95)
        ' A fixed dialog border with no maximize or minimize box keeps the 284x95 client area
        ' fixed, so the hard-coded positions stay in place.
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        ' Pressing Enter clicks OK, which closes the form through btnOK_Click.
        Me.AcceptButton = btnOK
        Me.Controls.Add(lblProduct)
        Me.Controls.Add(btnOK)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

End Class
