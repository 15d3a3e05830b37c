''' <summary>
''' The repository's own helpers that its screens call (ReportError, WriteDebug, the shared
''' MyLogger and Reg, InitLog, InitReg); each hands on to one DLProjectWrapper. The registry
''' values live under "MainRepository", the name the screens set on Reg themselves.
''' </summary>
Friend Module mdlMain
    Friend Const RepositoryAppName As String = "MainRepository"
    Friend Wrapper As DLProjectWrapper = NewWrapper()

    Private Function NewWrapper() As DLProjectWrapper
        Dim w As New DLProjectWrapper(New DLLogger)
        w.InitReg(RepositoryAppName)
        Return w
    End Function

    Friend Property MyLogger As DLLogger
        Get
            Return Wrapper.myLogger
        End Get
        Set(ByVal value As DLLogger)
            Wrapper.myLogger = value
            Wrapper.Reg.LoggerObject = value
        End Set
    End Property

    Friend Property Reg As DLRegistry
        Get
            Return Wrapper.Reg
        End Get
        Set(ByVal value As DLRegistry)
            Wrapper.Reg = value
        End Set
    End Property

    ''' <summary>
    ''' Makes logger the one every repository screen writes to; Nothing keeps the current one.
    ''' </summary>
    Friend Sub InitLog(ByVal logger As DLLogger)
        If logger IsNot Nothing Then MyLogger = logger
    End Sub

    Friend Sub InitReg()
        Wrapper.InitReg(RepositoryAppName)
    End Sub

    Friend Sub ReportError(ByVal ex As Exception, Optional ByVal sName As String = "", Optional ByVal overrideDefaultSeverity As DLLogger.LogSeverity_Enum = DLLogger.LogSeverity_Enum.LogSeverity_Error, Optional ByVal includeMsgBox As Boolean = False, Optional ByVal extraInfo As String = Nothing)
        Wrapper.ReportError(ex, sName, overrideDefaultSeverity, includeMsgBox, extraInfo)
    End Sub

    Friend Sub WriteDebug(ByVal message As String, Optional ByVal messageSource As String = "", Optional ByVal severity As DLLogger.LogSeverity_Enum = DLLogger.LogSeverity_Enum.LogSeverity_Verbose)
        Wrapper.WriteDebug(message, messageSource, severity)
    End Sub
End Module
