''' <summary>
''' Fills the two labels with the application's product name and its version, prefixed 版本.
''' </summary>
Public Class frm_About
    Private Sub frm_About_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Lbl_ProductName.Text = My.Application.Info.ProductName
        Lbl_Version.Text = "版本 " & My.Application.Info.Version.ToString
    End Sub
End Class
