Public Class frmLoading

    ''' <summary>
    ''' The version label shows the assembly's product version, replacing the designer's placeholder
    ''' text.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        lblVersion.Text = "Version: " & Application.ProductVersion
    End Sub

End Class
