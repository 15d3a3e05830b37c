Public Class Form2

    ''' <summary>
    ''' Keep the InitializeComponent call here, or no designer settings are applied.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
End Class
