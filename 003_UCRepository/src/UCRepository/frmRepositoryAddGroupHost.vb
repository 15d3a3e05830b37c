Namespace UCRepository
''' <summary>
''' Hosts the add/edit group control (UcRepositoryAddGroup1).
''' </summary>
Public Class frmRepositoryAddGroupHost
End Class
End Namespace
