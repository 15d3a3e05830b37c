' A user control that names or renames a repository group. On load it fills the text box from the
' group found by guid or name. Saving (button or Enter) passes the text and guid to the collection
' and disposes the host form on success. Escape or Cancel disposes the form without saving.
Imports UCRepository.GalteZa

Namespace UCRepository
Public Class ucRepositoryAddGroup

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        'Init
        If txtGroupName.Text = "New Group" Then
            ' The text is selected only when it is the default "New Group", so typing replaces it.
            txtGroupName.SelectAll()
        End If
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Property RepositoryCollection As GalteZa.DLRepositoryCollection

    Public Property ExistingGroupGuid As Guid

    Public Property ExistingGroupname As String

    Private Sub btnSaveAndClose_ButtonClick(sender As Object, e As EventArgs) Handles btnSaveAndClose.ButtonClick
        groupSave()
    End Sub

    ''' <summary>
    '''  will save the new group
    ''' </summary>
    ''' <param name="displayWarnings"></param>
    ''' <remarks></remarks>
    Sub groupSave(Optional displayWarnings As Boolean = True)
        Try
            If RepositoryCollection IsNot Nothing Then
                Dim groupSaveSuccess As Boolean
                groupSaveSuccess = RepositoryCollection.groupSave(txtGroupName.Text, ExistingGroupGuid)

                If groupSaveSuccess = True Then
                    ' Disposing the parent form closes the whole host window, so this control must
                    ' sit on a form.
                    Me.ParentForm.Dispose()
                Else
                    MsgBox("Could not save group", vbOKOnly + vbCritical)
                End If
            Else
                ' displayWarnings hides only this missing-collection message; a failed save still
                ' shows its message box.
                If displayWarnings = True Then
                    MsgBox("Could not connect to Repository", vbOKOnly + vbCritical)
                End If
            End If
        Catch ex As Exception
            ReportError(ex, "", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try

    End Sub

    Sub LoadAndFillGroupDetails()
        ' A load needs the collection plus either a non-empty guid or a name; otherwise the text
        ' box keeps its default.
        If RepositoryCollection IsNot Nothing And (ExistingGroupGuid <> Guid.Empty Or ExistingGroupname IsNot Nothing) Then
            Dim dlRepositoryGroup As Interfaces.DLGlobalInterfaces.IRepositoryGroup

            dlRepositoryGroup = RepositoryCollection.groupLoad(ExistingGroupGuid, ExistingGroupname)
            txtGroupName.Text = dlRepositoryGroup.groupName
            ' Keeping the loaded guid means a later save passes that group's guid even when it was
            ' found by name.
            ExistingGroupGuid = dlRepositoryGroup.groupGuid
        End If
    End Sub

    Private Sub btnCancel_ButtonClick(sender As Object, e As EventArgs) Handles btnCancel.ButtonClick
        Me.ParentForm.Dispose()
    End Sub

    Private Sub ucRepositoryAddGroup_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadAndFillGroupDetails()
    End Sub

    Private Sub txtGroupName_KeyDown(sender As Object, e As KeyEventArgs) Handles txtGroupName.KeyDown
        If e.KeyCode = Keys.Enter Then
            groupSave()
        End If
        If e.KeyCode = Keys.Escape Then
            Me.ParentForm.Dispose()
        End If

    End Sub
End Class
End Namespace
