Namespace GalteZa.UserControls

    Partial Class DLTreeViewExtender

        Private components As System.ComponentModel.Container = Nothing

        Private Sub InitializeComponent()
            ' 
            ' DLTreeViewExtender
            ' 
            Me.SuspendLayout()
            Me.ResumeLayout(False)
        End Sub

    End Class

End Namespace
