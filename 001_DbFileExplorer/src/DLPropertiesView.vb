''' <summary>
''' What DLTableProperties and DLDatabaseProperties share: a header and a list of name/value rows
''' grouped in sections, filled from statements run on sqlLibControl.
''' </summary>
Public MustInherit Class DLPropertiesView
    Inherits UserControl

    Protected ReadOnly lblHeader As New Label With {.Dock = DockStyle.Top, .Height = 32, .Font = New Font("Segoe UI", 12), .TextAlign = ContentAlignment.MiddleLeft}
    Protected ReadOnly lvProperties As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .HeaderStyle = ColumnHeaderStyle.Nonclickable}

    Public Property sqlLibControl As SqlLib

    Public Sub New()
        lvProperties.Columns.Add("Property", 200)
        lvProperties.Columns.Add("Value", 360)
        Controls.Add(lvProperties)
        Controls.Add(lblHeader)
    End Sub

    ''' <summary>Runs the statement with its parameters and adds its rows as a section.</summary>
    Protected Sub AddSection(title As String, sql As String, parameters As Dictionary(Of String, Object), oneRowPerColumn As Boolean)
        Dim dt As DataTable = sqlLibControl.OpenDataTable(sql, title, -1, False, parameters)
        If dt Is Nothing Then
            If sqlLibControl.LastException IsNot Nothing Then Throw sqlLibControl.LastException
            Return
        End If
        Dim grp = lvProperties.Groups.Add(title, title)
        For Each r As DataRow In dt.Rows
            If oneRowPerColumn Then
                For Each c As DataColumn In dt.Columns
                    lvProperties.Items.Add(New ListViewItem({c.ColumnName, r(c).ToString}, grp))
                Next
            Else
                Dim rest = From c As DataColumn In dt.Columns Skip 1 Select c.ColumnName & ": " & r(c).ToString
                lvProperties.Items.Add(New ListViewItem({r(0).ToString, String.Join(", ", rest)}, grp))
            End If
        Next
    End Sub

End Class
