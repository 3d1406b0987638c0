Public Class Sound
    Public Declare Function PlaySound Lib "coredll.dll" Alias "PlaySound" (ByVal lpszName() As Byte, ByVal hModule As Integer, ByVal dwFlags As Integer) As Integer
    Private Shared SND_ASYNC As Integer = &H1 'Play asynchronously
    Private Shared SND_MEMORY As Integer = 4 'lpszName is a pointer to a memory image of a WAV file.

    ''' <summary>
    ''' wavdat must hold a complete WAV file image, header included.
    ''' </summary>
    Public Shared Sub PlayWavResource(ByVal wavdat() As Byte)
        ' Returns at once, so the game keeps running while the sound plays.
        PlaySound(wavdat, 0, SND_ASYNC Or SND_MEMORY)
    End Sub
End Class
