Public Class ID3ReaderTests

    ''' <summary>
    ''' Writes an MP3 file holding an ID3v2.3 tag of text frames, given as pairs of frame ID and
    ''' text, followed by padding: ID3Reader reads past the tag, as into a real file's audio.
    ''' </summary>
    Friend Shared Sub WriteMp3(ByVal Path As String, ByVal ParamArray Frames() As String)
        Dim Body As New List(Of Byte)
        For i As Integer = 0 To Frames.Length - 1 Step 2
            Body.AddRange(Text.Encoding.ASCII.GetBytes(Frames(i)))
            Body.AddRange(New Byte() {0, 0, 0, CByte(Frames(i + 1).Length + 1), 0, 0, 0})
            Body.AddRange(Text.Encoding.ASCII.GetBytes(Frames(i + 1)))
        Next
        Dim Header() As Byte = {73, 68, 51, 3, 0, 0, 0, 0, CByte(Body.Count \ 128), CByte(Body.Count Mod 128)}
        IO.File.WriteAllBytes(Path, Header.Concat(Body).Concat(New Byte(255) {}).ToArray())
    End Sub

    <Fact>
    Public Sub ReadsEveryTextFrame()
        Dim Path As String = IO.Path.GetTempFileName()
        ' The title makes the tag over 128 bytes long, so its size takes two 7-bit groups.
        WriteMp3(Path, "TIT2", "Bohemian Rhapsody (Live at the Rainbow Theatre, London, November 1974)", "TPE1", "Queen", "TALB", "Album", "TRCK", "7", "TORY", "1975", "TCON", "Rock", "COMM", "Nice", "TLEN", "354000")
        Dim Tag As New ID3Reader.ID3v1(Path)
        IO.File.Delete(Path)
        Assert.Equal({"Bohemian Rhapsody (Live at the Rainbow Theatre, London, November 1974)", "Queen", "Album", "7", "1975", "Rock", "Nice", "354000"},
                     {Tag.Title, Tag.Artist, Tag.Album, Tag.Track, Tag.Year, Tag.Genre, Tag.Comment, Tag.Length})
    End Sub

    <Fact>
    Public Sub EmptyOrMissingFrameIsUnknown()
        Dim Path As String = IO.Path.GetTempFileName()
        WriteMp3(Path, "TIT2", "", "TPE1", "Queen")
        Dim Tag As New ID3Reader.ID3v1(Path)
        IO.File.Delete(Path)
        Assert.Equal({"Unknown", "Queen", "Unknown"}, {Tag.Title, Tag.Artist, Tag.Year})
    End Sub

End Class
