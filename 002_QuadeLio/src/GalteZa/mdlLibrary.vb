Namespace GalteZa
''' <summary>
''' The library's own ReportError and WriteDebug, which its shared classes (DLCommonFunctions,
''' DLTreeViewExtender, DLPolicyServices) call; both hand on to a DLProjectWrapper.
''' </summary>
Friend Module mdlLibrary
    Friend Wrapper As New Common.DLProjectWrapper(New DLLogger)

    Friend Sub ReportError(ByVal ex As Exception, Optional ByVal sName As String = "", Optional ByVal overrideDefaultSeverity As DLLogger.LogSeverity_Enum = DLLogger.LogSeverity_Enum.LogSeverity_Error, Optional ByVal includeMsgBox As Boolean = False, Optional ByVal extraInfo As String = Nothing)
        Wrapper.ReportError(ex, sName, overrideDefaultSeverity, includeMsgBox, extraInfo)
    End Sub

    Friend Sub WriteDebug(ByVal message As String, Optional ByVal messageSource As String = "", Optional ByVal severity As DLLogger.LogSeverity_Enum = DLLogger.LogSeverity_Enum.LogSeverity_Verbose)
        Wrapper.WriteDebug(message, messageSource, severity)
    End Sub
End Module
End Namespace
