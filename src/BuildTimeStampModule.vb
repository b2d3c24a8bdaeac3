' Supplies fixed build metadata: a timestamp from a constant tick count and a constant display
' label.
Friend Module BuildTimeStampModule
    ''' <summary>Returns build date (UTC)</summary>
    Public Function GetBuildTimestampUTC() As DateTime
        ' Kind stays Unspecified, so callers must treat the result as UTC themselves.
        Return New DateTime(639326039582499018L)
    End Function


    ''' <summary>Build info string for display</summary>
    Public Const BuildInfo As String = "Release build: 2026-12-11"

End Module
