Module Module1_ZFile
    ''' <summary>
    ''' The folder that LOADPATHL reads from LRT.log.
    ''' </summary>
    Public PathLoad As String
End Module
