Namespace UCRepository
''' <summary>
''' Adds a server to the repository or edits one: logical name, address, port, authentication, user,
''' password and database. It closes its host form by disposing it on save, Cancel or Escape.
''' </summary>
Public Class ucRepositoryAddServer

    ''' <summary>
    ''' When this is Nothing, Load fills no fields and every save attempt only shows "Could not
    ''' connect to Repository".
    ''' </summary>
    Public Property RepositoryCollection As GalteZa.DLRepositoryCollection

    ''' <summary>
    ''' Saves under a new guid even when an existing server was loaded.
    ''' </summary>
    Public Property enforceInsert As Boolean

    ''' <summary>
    ''' Setting either this or EditExistingServerAddress is enough to trigger the lookup on Load.
    ''' Both are passed to serverLoadDr together with Guid.Empty.
    ''' </summary>
    Public Property EditExistingServerName As String

    Public Property EditExistingServerAddress As String

    ''' <summary>
    ''' Stays Guid.Empty unless Load found a row. So a server that was never loaded is saved with
    ''' the same guid value that enforceInsert forces.
    ''' </summary>
    Private _ExistingServerGuid As Guid
    ''' <summary>
    ''' Replaced by the loaded row's settings. Save overwrites only the fields this form shows, so
    ''' any other settings keep their loaded values.
    ''' </summary>
    Private _Settings As New GalteZa.SQLLibConnectionSettings

    ''' <summary>
    ''' The host must set RepositoryCollection and the server to edit before the control loads.
    ''' </summary>
    Private Sub ucRepositoryAddServer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Index 0 is the Windows choice in serverSave, because any index other than 1 saves
        ' Windows. It is set before loading so that only a loaded SQL-authentication server moves
        ' the box to 1.
        cboAuthentication.SelectedIndex = 0
        LoadAndFillServerDetails()
    End Sub

    Sub LoadAndFillServerDetails()
        If RepositoryCollection IsNot Nothing And (EditExistingServerName IsNot Nothing Or EditExistingServerAddress IsNot Nothing) Then
            Dim dr As DataRow = RepositoryCollection.serverLoadDr(Guid.Empty, EditExistingServerAddress, EditExistingServerName)
            If dr IsNot Nothing Then
                _Settings = RepositoryCollection.serverDataRowToSqlLibSettings(dr)
                _ExistingServerGuid = New Guid(dr("ServerGuid").ToString)
                txtServerName.Text = dr("ServerLogicalName").ToString
                txtServerAddress.Text = _Settings.Server_Address
                txtPort.Text = _Settings.Server_Port
                ' Only the SQL type selects index 1; every other type leaves the default 0 from
                ' Load.
                If _Settings.Authentication_Type = GalteZa.SQLLibConnectionSettings.Authentication_Type_Enum.Authentication_Type_SQL Then cboAuthentication.SelectedIndex = 1
                txtUsername.Text = _Settings.Username
                txtPassword.Text = _Settings.Password
                txtDatabase.Text = _Settings.Database
            End If
        End If
    End Sub

    Sub serverSave()
        Try
            If RepositoryCollection IsNot Nothing Then
                With _Settings
                    .Server_Address = txtServerAddress.Text
                    ' Val reads the leading number. "1433x" gives 1433, and an empty or
                    ' non-numeric box gives 0.
                    .Server_Port = Val(txtPort.Text)
                    If cboAuthentication.SelectedIndex = 1 Then
                        .Authentication_Type = GalteZa.SQLLibConnectionSettings.Authentication_Type_Enum.Authentication_Type_SQL
                    Else
                        .Authentication_Type = GalteZa.SQLLibConnectionSettings.Authentication_Type_Enum.Authentication_Type_Windows
                    End If
                    .Username = txtUsername.Text
                    .Password = txtPassword.Text
                    .Database = txtDatabase.Text
                End With
                ' With enforceInsert the loaded guid is ignored and Guid.Empty is passed. The host
                ' form closes only when serverSave returns True.
                If RepositoryCollection.serverSave(txtServerName.Text, _Settings, If(enforceInsert, Guid.Empty, _ExistingServerGuid)) Then
                    Me.ParentForm.Dispose()
                Else
                    ' On failure the form stays open with the user's entries intact.
                    MsgBox("Could not save server", vbOKOnly + vbCritical)
                End If
            Else
                MsgBox("Could not connect to Repository", vbOKOnly + vbCritical)
            End If
        Catch ex As Exception
            ' Errors are logged without a message box, and the form stays open.
            ReportError(ex, "", GalteZa.DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
        End Try
    End Sub

    Private Sub btnSaveAndClose_ButtonClick(sender As Object, e As EventArgs) Handles btnSaveAndClose.ButtonClick
        serverSave()
    End Sub

    Private Sub btnCancel_ButtonClick(sender As Object, e As EventArgs) Handles btnCancel.ButtonClick
        Me.ParentForm.Dispose()
    End Sub

    Private Sub Field_KeyDown(sender As Object, e As KeyEventArgs) Handles txtServerName.KeyDown, txtServerAddress.KeyDown, txtPort.KeyDown, txtUsername.KeyDown, txtPassword.KeyDown, txtDatabase.KeyDown
        ' Only the six text boxes are wired here, so Enter or Escape pressed in the authentication
        ' box does nothing. Escape closes without saving.
        If e.KeyCode = Keys.Enter Then serverSave()
        If e.KeyCode = Keys.Escape Then Me.ParentForm.Dispose()
    End Sub
End Class
End Namespace
