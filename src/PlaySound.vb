' Plays one of three embedded wave resources through coredll's PlaySoundW, from memory and
' asynchronously. Each shared sub reads its resource into a byte array, pins it in the shared
' Playing handle and starts playback. It then frees the buffer pinned by the call before.
Imports System
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports System.IO

Public Class PlaySound

    <DllImport("coredll.dll")> _
    Private Shared Function PlaySoundW(ByVal szSound() As Byte, ByVal hMod As IntPtr, ByVal playSoundFlags As Integer) As Integer
    End Function

    ' SND_ASYNC returns while playback still reads the bytes, so they stay pinned until the next
    ' sound, which stops this one, has started.
    Private Shared Playing As GCHandle

    Public Shared Sub MenuPop()
        Dim AssemblySelf As Assembly
        AssemblySelf = Assembly.GetExecutingAssembly
        Dim sound() As Byte

        Dim s As Stream
        s = AssemblySelf.GetManifestResourceStream("Cigarette.MenuPop.wav")
        ' ReDim takes an upper bound, so the array holds s.Length + 1 bytes, with the last one
        ' left zero.
        ReDim sound(CInt(s.Length))
        s.Read(sound, 0, CInt(s.Length))
        s.Close()
        ' On the first call Playing is still a default handle, so IsAllocated is false and nothing
        ' is freed.
        Dim previous As GCHandle = Playing
        Playing = GCHandle.Alloc(sound, GCHandleType.Pinned)
        ' Flags 5 are SND_ASYNC (1) plus SND_MEMORY (4), so the bytes are played as a wave image
        ' rather than read as a name.
        PlaySoundW(sound, IntPtr.Zero, 5)
        If previous.IsAllocated Then previous.Free()
    End Sub

    Public Shared Sub ClickItem()
        Dim AssemblySelf As Assembly
        AssemblySelf = Assembly.GetExecutingAssembly
        Dim sound() As Byte

        Dim s As Stream
        s = AssemblySelf.GetManifestResourceStream("Cigarette.hwandsw.wav")
        ReDim sound(CInt(s.Length))
        s.Read(sound, 0, CInt(s.Length))
        s.Close()
        Dim previous As GCHandle = Playing
        Playing = GCHandle.Alloc(sound, GCHandleType.Pinned)
        PlaySoundW(sound, IntPtr.Zero, 5)
        If previous.IsAllocated Then previous.Free()
    End Sub

    Public Shared Sub HeartBeat()
        Dim AssemblySelf As Assembly
        AssemblySelf = Assembly.GetExecutingAssembly
        Dim sound() As Byte

        Dim s As Stream
        s = AssemblySelf.GetManifestResourceStream("Cigarette.HeartBeat.wav")
        ReDim sound(CInt(s.Length))
        s.Read(sound, 0, CInt(s.Length))
        s.Close()
        Dim previous As GCHandle = Playing
        Playing = GCHandle.Alloc(sound, GCHandleType.Pinned)
        PlaySoundW(sound, IntPtr.Zero, 5)
        If previous.IsAllocated Then previous.Free()
    End Sub

End Class
