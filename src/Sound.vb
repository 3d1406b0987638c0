Public Class Sound
    Public Declare Function PlaySound Lib "coredll.dll" Alias "PlaySound" (ByVal lpszName() As Byte, ByVal hModule As Integer, ByVal dwFlags As Integer) As Integer
    Private Shared SND_ASYNC As Integer = &H1 'Play asynchronously
    Private Shared SND_MEMORY As Integer = 4 'lpszName is a pointer to a memory image of a WAV file.
    ''' <summary>
    ''' Pins the image that is playing, so the garbage collector can't move it while PlaySound reads it.
    ''' </summary>
    Private Shared playing As GCHandle

    ''' <summary>
    ''' wavdat must hold a complete WAV file image, header included.
    ''' </summary>
    Public Shared Sub PlayWavResource(ByVal wavdat() As Byte)
        ' Returns at once, so the game keeps running while the sound plays. A new sound stops the
        ' last one, so the last one's image is let go only then.
        Dim previous As GCHandle = playing
        playing = GCHandle.Alloc(wavdat, GCHandleType.Pinned)
        PlaySound(wavdat, 0, SND_ASYNC Or SND_MEMORY)
        If previous.IsAllocated Then previous.Free()
    End Sub
End Class
