' Icon helpers.
Friend Module hIcons
    ''' <summary>
    ''' Returns the icon associated with the running executable, or Fallback when there is none.
    ''' </summary>
    Public Function GetApplicationIcon(Fallback As Icon) As Icon
        Try
            Return If(Icon.ExtractAssociatedIcon(Application.ExecutablePath), Fallback)
        Catch
            Return Fallback
        End Try
    End Function
End Module
