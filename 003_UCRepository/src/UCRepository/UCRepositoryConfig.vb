Imports System.Linq
Imports UCRepository.GalteZa
Imports MRG.Controls.UI

Namespace UCRepository
Public Class UCRepositoryConfig


    ''' <summary>
    ''' Raised after the user confirms creation and the connection validates; it passes the dialog's
    ''' live connection so that a handler can create the repository, and the handlers run before the
    ''' wait cursor is reset.
    ''' </summary>
    Public Event AskingToCreateRepository(sqlConn As GalteZa.SqlLib)
    ''' <summary>
    ''' Raised only after the settings have been written to the registry, so handlers that reload
    ''' can read the new values.
    ''' </summary>
    Public Event AskingToReloadRepository()


    ''' <summary>
    ''' Registry wrapper shared by the load and save routines; its logger and app name are set once
    ''' in _InitReg.
    ''' </summary>
    Private Reg As New DLRegistry

    ''' <summary>
    ''' The logger is given to the auth dialog before the registry wrapper is set up; settings are
    ''' not read here but later, in the Load event.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Me.DlsqlAuthDialog1.LoggerObject = MyLogger 'set the config class to use the same logger object as the mdlMain instance
        _InitReg()
    End Sub
    Private Sub _InitReg()
        With Me.Reg
            If MyLogger IsNot Nothing Then .LoggerObject = MyLogger
            .AppName = "MainRepository" 'this is to be used while initiating the logger object
        End With
    End Sub

    Private Sub loadSettingsFromReg()
        With DlsqlAuthDialog1
            Try
                ' Any exception in this block skips ApplySettingsToUI, so the dialog keeps
                ' whatever values were assigned before the failing line.
                .ConnectionSettings.Server_Address = Reg.GetValue("Server_Address", Nothing, False) 'datasource
                Dim tmp As String = Reg.GetValue("Authentication_Type", SQLLibConnectionSettings.Authentication_Type_Enum.Authentication_Type_Windows, True)
                ' Authentication_Type is saved as text, so it is parsed back into the enum; if the
                ' text names no member, TryParse returns False rather than throwing.
                System.Enum.TryParse(tmp, .ConnectionSettings.Authentication_Type) ' converting string to enum
                .ConnectionSettings.Username = Reg.GetValue("Username", "sa", True)
                .ConnectionSettings.Password = Reg.GetValue("Password", "", True)
                ' The stored text is converted implicitly to Boolean, so "True" or "False" works,
                ' while other text throws and is caught below.
                Me.chkInstantGroups.Checked = Reg.GetValue("InstantGroups", "True", True)
                'pull the new values and apply to the UI  
                .ApplySettingsToUI()
            Catch ex As Exception
                ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
            End Try
        End With
    End Sub
    Private Sub saveSettingsToReg()
        With Me.DlsqlAuthDialog1.ConnectionSettings
            Reg.SetValue("Server_Address", .Server_Address, Microsoft.Win32.RegistryValueKind.String)
            ' Each value is written as a string, including the enum and the check box state, and
            ' loadSettingsFromReg converts them back when it reads them.
            Reg.SetValue("Authentication_Type", .Authentication_Type, Microsoft.Win32.RegistryValueKind.String)
            Reg.SetValue("Username", .Username, Microsoft.Win32.RegistryValueKind.String)
            Reg.SetValue("Password", .Password, Microsoft.Win32.RegistryValueKind.String)
            Reg.SetValue("Database", "DLRepository", Microsoft.Win32.RegistryValueKind.String) 'hardcoding Repository, since we don't want any other database name here
            Reg.SetValue("InstantGroups", Me.chkInstantGroups.Checked, Microsoft.Win32.RegistryValueKind.String)
        End With
    End Sub

    Private Sub autoDetectDatabaseButtonClick()
        ' Validation is tried only when the dialog isn't already online, which avoids reconnecting
        ' on repeated clicks.
        If Not DlsqlAuthDialog1.ConnectionStatus = SqlLib.Connection_Status_Enum.Connection_Status_Online Then DlsqlAuthDialog1.ConnectionValidate()
        If Me.DlsqlAuthDialog1.ConnectionStatus = GalteZa.SqlLib.Connection_Status_Enum.Connection_Status_Online Then 'validate if we have a connection, because we don't have any database to search on        
            Dim dbname As String = autoDetectRepositoryDatabase()
            If dbname IsNot Nothing Then 'if found, then auto-select the database
                ' Only the combo box text is set; nothing is saved until Save is pressed.
                Me.DlsqlAuthDialog1.cboDatabase.Text = dbname
            Else
                MsgBox("Could not detect repository database on the selected server", MsgBoxStyle.Exclamation)
            End If
        End If
    End Sub
    Private Sub btnAutoDetectDatabase_Click(sender As Object, e As EventArgs)
        autoDetectDatabaseButtonClick()
    End Sub
    Private Function autoDetectRepositoryDatabase() As String
        Dim sql As String
        Dim database As String = ""
        sql = ""
        Try
            sql &= "/*" & vbCrLf
            sql &= "Being used by application to detect where repository database is on the server (can be any name)" & vbCrLf
            sql &= "*/" & vbCrLf
            ' The script drops and recreates a scratch table in tempdb, runs a per-database insert
            ' through sp_MSforeachdb, and records the bracketed name of each database that has a
            ' table called repositoryVersion, then returns the first row.
            sql &= "IF OBJECT_ID('tempdb..WhereIsit') IS NOT NULL DROP TABLE tempdb..WhereIsIt;" & vbCrLf
            sql &= "CREATE TABLE Tempdb..WhereIsIt(dbname nvarchar(255))" & vbCrLf
            sql &= "EXEC sp_Msforeachdb @command1=" & vbCrLf
            sql &= "'use [?];" & vbCrLf
            sql &= "insert tempdb..WhereIsIt(dbname) " & vbCrLf
            sql &= "select ''[?]'' from sys.tables where name=''repositoryVersion''';" & vbCrLf
            sql &= "SELECT TOP 1 dbname FROM Tempdb..WhereIsIt" & vbCrLf
            ' The timeout is set before executing, because visiting every database on a large
            ' server can take a while.
            DlsqlAuthDialog1.SqllibConnection.Settings.QueryTimeout = 10
            database = DlsqlAuthDialog1.SqllibConnection.ExecuteCommand_GetSingleResult(sql)
            ' Brackets added by the quoted [?] are stripped, for example "[DLRepository]" becomes
            ' "DLRepository".
            database = Replace(database, "[", "")
            database = Replace(database, "]", "")
        Catch ex As Exception
            ReportError(ex, "", DLLogger.LogSeverity_Enum.LogSeverity_Error, False, Nothing)
            ' On failure the result is Nothing, which VB's <> treats as equal to "", so
            ' _SaveButtonClick refuses to save.
            database = Nothing
        End Try
        Return database
    End Function


    Private Sub DlsqlAuthDialog1_ConnectionTestStatusChanged(ConnectionStatus As GalteZa.SqlLib.Connection_Status_Enum) Handles DlsqlAuthDialog1.ConnectionTestStatusChanged
        Me.lblLastConnectionAttemptStatus.Text = ConnectionStatus.ToString 'write the latest connection status to the label
    End Sub

    Private Sub btnCancel_ButtonClick(sender As Object, e As EventArgs) Handles btnCancel.ButtonClick
        ' The hosting form is disposed straight away, so nothing entered on this screen is
        ' written.
        Me.ParentForm.Dispose() ' No need to save the data and close the window 
    End Sub

    Private Function createRepository() As Boolean
        ' If the user answers No, the function ends without a Return and yields the Boolean
        ' default False, so btnCreateRepository does not go on to save.
        If MsgBox("Create repository on selected server?" & vbNewLine & "Database named [DLRepository] will be created", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            If DlsqlAuthDialog1.ConnectionValidate = GalteZa.SqlLib.Connection_Status_Enum.Connection_Status_Online Then
                Me.Cursor = Cursors.WaitCursor
                RaiseEvent AskingToCreateRepository(Me.DlsqlAuthDialog1.SqllibConnection) ' create repo and upgrade it [mdlmain]
                Me.Cursor = Cursors.Default
                ' True means only that the event was raised; whether the repository exists is
                ' checked afterwards by _SaveButtonClick through autodetection.
                Return True
            Else
                MsgBox("Could not connect to server", MsgBoxStyle.Critical)
                Me.Cursor = Cursors.Default
                Return False
            End If
        End If
    End Function

    Private Sub _SaveButtonClick()
        'save the data if server name isn't empty and we have a successful connection
        If DlsqlAuthDialog1.ConnectionValidate = GalteZa.SqlLib.Connection_Status_Enum.Connection_Status_Online And autoDetectRepositoryDatabase <> "" Then
            saveSettingsToReg()
            RaiseEvent AskingToReloadRepository()
            If Me.ParentForm IsNot Nothing Then Me.ParentForm.Close() 'no need to show the config screen if we have repofile
        Else
            MsgBox("Please verify your connection settings" & vbNewLine & "and make to use the [Create Repository] option before saving", MsgBoxStyle.Exclamation)
        End If
    End Sub
    Private Sub btnSave_ButtonClick(sender As Object, e As EventArgs) Handles btnSave.ButtonClick
        _SaveButtonClick()
    End Sub

    Private Sub btnAutoDetectDatabase_ButtonClick(sender As Object, e As EventArgs)
        autoDetectDatabaseButtonClick()
    End Sub

    Private Sub btnCreateRepository_ButtonClick(sender As Object, e As EventArgs) Handles btnCreateRepository.ButtonClick
        ' After creation, saving validates the connection again and autodetects the new database
        ' before it writes the registry.
        If createRepository() Then _SaveButtonClick()
    End Sub

    Private Sub UCRepositoryConfig_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Settings are loaded when the control first loads, after the constructor has set up the
        ' registry wrapper and its logger.
        loadSettingsFromReg()
    End Sub
End Class
End Namespace
