Namespace UCRepository
''' <summary>
''' Hosts the add/edit server control (UcRepositoryAddServer1).
''' </summary>
Public Class frmAddNewServerDialog
End Class
End Namespace
