Namespace GalteZa.Common
    Partial Public Class DLCommonFunctions

        ''' <summary>
        ''' As ParseCommandLineArgs(inputArgument), over the given arguments (e.g.
        ''' Environment.GetCommandLineArgs) instead of My.Application.CommandLineArgs.
        ''' </summary>
        Public Function ParseCommandLineArgs(ByVal args() As String, ByVal inputArgument As String) As String
            Dim retVal As String = Nothing
            For Each it As String In args
                If it.ToLower.StartsWith(LCase(inputArgument)) Then
                    retVal = If(it.Length > inputArgument.Length + 1, it.Remove(0, inputArgument.Length + 1), "")
                End If
            Next
            Return retVal
        End Function

        ''' <summary>
        ''' As ParseCommandLineValues(inputArgument, nameValueSeperator), over the given arguments;
        ''' with toLowerCase False the value keeps its case.
        ''' </summary>
        Public Function ParseCommandLineValues(ByVal args() As String, ByVal inputArgument As String, Optional ByVal nameValueSeperator As String = ":", Optional ByVal toLowerCase As Boolean = True) As String
            Dim tmp As String = Nothing
            For Each it As String In args
                If it.ToLower.StartsWith(LCase(inputArgument)) AndAlso it.Length > inputArgument.Length + 1 Then
                    Dim t As String = it.Remove(0, inputArgument.Length + Len(nameValueSeperator))
                    tmp = tmp & If(toLowerCase, t.ToLower, t)
                End If
            Next
            Return tmp
        End Function

        ''' <summary>
        ''' The straight-line distance between two points.
        ''' </summary>
        Public Shared Function LocationDistance(ByVal p1 As Point, ByVal p2 As Point) As Double
            Return Math.Sqrt((p1.X - p2.X) ^ 2 + (p1.Y - p2.Y) ^ 2)
        End Function

    End Class
End Namespace
