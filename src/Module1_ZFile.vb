Module Module1_ZFile
    ''' <summary>
    ''' The folder that LOADPATHL reads from LRT.log.
    ''' </summary>
    Public PathLoad As String

    ''' <summary>
    ''' A blank image, then the file's 23 rows of 17 bytes into ReadData, shown in the grid.
    ''' </summary>
    Sub OpenFileLoad(ByVal FileName As String)
        Dim Bytes() As Byte = IO.File.ReadAllBytes(FileName)
        NewLoad()
        For R = 0 To 22
            For N = 0 To 16
                ReadData(R, N) = Bytes(R * 17 + N)
            Next
        Next
        ReadToLoad()
    End Sub

    ''' <summary>
    ''' The grid, the options and the password into ReadData, then its 23 rows of 17 bytes to the file.
    ''' </summary>
    Sub SaveFileData(ByVal FileName As String)
        Dim Bytes(22 * 17 + 16) As Byte
        LoadToRead()
        WRITEMIMA()
        For R = 0 To 22
            For N = 0 To 16
                Bytes(R * 17 + N) = ReadData(R, N)
            Next
        Next
        IO.File.WriteAllBytes(FileName, Bytes)
    End Sub
End Module
