' Stand-in for two of the Visual Basic runtime's legacy file functions, which Mono's runtime gets
' wrong for non-ASCII text: its InputString reads one byte to a character and its FilePut(String)
' writes through a best-fit single-byte encoding. These read and write the bytes through the
' runtime's own byte-array FileGet and FilePut and the system default code page (Encoding.Default).
' Being in the root namespace, they are found before the runtime's by frmMain's unqualified calls.
Module modFileText

    Public Function InputString(ByVal FileNumber As Integer, ByVal CharCount As Integer) As String
        Dim bytes(CharCount - 1) As Byte
        FileSystem.FileGet(FileNumber, bytes)
        Return Text.Encoding.Default.GetString(bytes)
    End Function

    Public Sub FilePut(ByVal FileNumber As Integer, ByVal Value As String)
        FileSystem.FilePut(FileNumber, Text.Encoding.Default.GetBytes(Value))
    End Sub

End Module
