Public Class frmAbout

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        lblName.Text = "File reOrganizer v" & System.Windows.Forms.Application.ProductVersion
    End Sub

End Class
