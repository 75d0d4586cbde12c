''' <summary>
''' Fills the label with the application's product name and version when the form loads.
''' </summary>
Public Class frmAbout
    Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        lblProduct.Text = Application.ProductName & " " & Application.ProductVersion
    End Sub
End Class
