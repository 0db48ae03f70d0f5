''' <summary>
''' Reads the start of a file into text and pulls named text frames out of it. ReadFile collects 11
''' header bytes plus a body whose size comes from header bytes 6 to 9, dropping every zero byte,
''' then looks up eight frame IDs with GetFrameFromid3tag and stores the results in the MP3
''' structure held by the nested class. The read-only properties just return those stored values, so
''' they stay Nothing until ReadFile has run, either directly or through the constructor that takes
''' a file name.
''' </summary>
Public Class ID3Reader


    Public Class ID3v1

        ''' <summary>
        ''' Holds the values from the most recent ReadFile call; because it is a structure field,
        ''' its members are assigned in place.
        ''' </summary>
        Private sMP3 As MP3

        ''' <summary>
        ''' Leaves every field Nothing, so ReadFile must be called before the properties hold text.
        ''' </summary>
        Public Sub New()

        End Sub

        Public Sub New(ByVal CompleteFileName As String)
            ReadFile(CompleteFileName)
        End Sub

        Public Sub ReadFile(ByVal CompleteFileName As String)

            ' FileMode.Open throws if the file does not exist. ReadByte throws if the file is
            ' shorter than the bytes requested; Using closes the file either way.
            Dim oReader As New IO.BinaryReader(New IO.FileStream(CompleteFileName, IO.FileMode.Open, IO.FileAccess.Read))
            Dim iBit As Byte
            ' Each nonzero byte becomes one character, so positions in this text no longer match
            ' file offsets once zero bytes are skipped.
            Dim iVal As New Text.StringBuilder("")
            Dim iPos As Integer
            Dim len As Integer

            Using oReader
                ' Read all bytes
                iPos = 0
                ' The first 11 bytes go into the text too. Bytes 6 to 9 hold the tag size in 7-bit
                ' groups, high group first, so bytes 0,0,2,1 there give len 257.
                Do While iPos < 11
                    iBit = oReader.ReadByte
                    If iBit <> 0 Then
                        iVal.Append(Chr(iBit))
                        If iPos > 5 And iPos < 10 Then
                            len += CInt(iBit) << (7 * (9 - iPos))
                        End If
                    End If
                    iPos += 1
                Loop

                iPos = 0
                ' Runs len + 1 times, as iPos goes from 0 through len, so a len of 0 still reads
                ' one byte.
                Do While iPos <= len
                    iBit = oReader.ReadByte
                    If iBit <> 0 Then
                        iVal.Append(Chr(iBit))
                    End If
                    iPos += 1
                Loop

            End Using

            Dim ID3TAG As String = iVal.ToString

            ' A missing or unreadable frame gives the text Unknown, so the read itself does not
            ' fail over one bad frame.
            sMP3.Album = GetFrameFromid3tag(ID3TAG, "TALB")
            sMP3.Artist = GetFrameFromid3tag(ID3TAG, "TPE1")
            sMP3.Track = GetFrameFromid3tag(ID3TAG, "TRCK")
            sMP3.Comment = GetFrameFromid3tag(ID3TAG, "COMM")
            sMP3.Genre = GetFrameFromid3tag(ID3TAG, "TCON")
            sMP3.Title = GetFrameFromid3tag(ID3TAG, "TIT2")
            sMP3.Year = GetFrameFromid3tag(ID3TAG, "TORY")
            sMP3.Length = GetFrameFromid3tag(ID3TAG, "TLEN")

        End Sub

        Private Function GetFrameFromid3tag(ByVal ID3TAG As String, ByVal FRAME As String)
            Dim frameText As String
            Try
                ' The character right after the frame ID is taken as a length, and the value
                ' starts one character later and is one shorter: with TIT2 at index 20 and Chr(6)
                ' at index 24, this is Substring(25, 5).
                frameText = ID3TAG.Substring(ID3TAG.IndexOf(FRAME) + FRAME.Length + 1, Asc(ID3TAG.Substring(ID3TAG.IndexOf(FRAME) + FRAME.Length, 1)) - 1)
                ' A missing frame, an empty value or exactly Chr(12) & "@" is also reported as
                ' "Unknown".
                If (ID3TAG.IndexOf(FRAME) < 0 Or frameText = "" Or frameText = Chr(12) & "@") Then
                    frameText = "Unknown"
                End If
            Catch ex As Exception
                ' A length that reaches past the end of the text makes Substring throw, and that
                ' case also ends up as Unknown.
                frameText = "Unknown"
            End Try
            Return frameText
        End Function

        Public ReadOnly Property Album() As String
            Get
                Return sMP3.Album
            End Get
        End Property

        Public ReadOnly Property Artist() As String
            Get
                Return sMP3.Artist
            End Get
        End Property

        Public ReadOnly Property Track() As String
            Get
                Return sMP3.Track
            End Get
        End Property

        Public ReadOnly Property Comment() As String
            Get
                Return sMP3.Comment
            End Get
        End Property

        Public ReadOnly Property Genre() As String
            Get
                Return sMP3.Genre
            End Get
        End Property

        Public ReadOnly Property Title() As String
            Get
                Return sMP3.Title
            End Get
        End Property

        Public ReadOnly Property Year() As String
            Get
                Return sMP3.Year
            End Get
        End Property

        Public ReadOnly Property Length() As String
            Get
                Return sMP3.Length
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Plain holder for the eight frame texts; Length is kept as text like the others, not parsed
    ''' as a number.
    ''' </summary>
    Private Structure MP3
        Public Album As String
        Public Artist As String
        Public Track As String
        Public Comment As String
        Public Genre As String
        Public Title As String
        Public Year As String
        Public Length As String
    End Structure

End Class
