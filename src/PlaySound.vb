' Plays one of two WAV files embedded in the assembly, asynchronously, through the Windows CE
' PlaySoundW call. Each method reads its resource into a byte array. Both methods share one pinned
' handle, so only the most recent sound's bytes stay pinned.
Imports System.Reflection
Imports System.IO
Public Class PlaySound
    Private Declare Function PlaySoundW Lib "coredll.dll" (ByVal szSound() As Byte, ByVal hMod As IntPtr, ByVal playSoundFlags As Int32) As Int32
    ' The bytes of the sound now playing: asynchronous playback reads them until the next sound
    ' replaces it, so they stay pinned until then.
    Private Shared Playing As Runtime.InteropServices.GCHandle

    Public Shared Sub MenuPop()
        Const MenuPopWav As String = "EasyLoan.MenuPop.wav"
        Dim a As [Assembly] = [Assembly].GetExecutingAssembly()
        Dim strm As Stream = a.GetManifestResourceStream(MenuPopWav)
        Dim bytes(CInt(strm.Length)) As Byte
        strm.Read(bytes, 0, CInt(strm.Length))
        strm.Close()
        Dim previous As Runtime.InteropServices.GCHandle = Playing
        Playing = Runtime.InteropServices.GCHandle.Alloc(bytes, Runtime.InteropServices.GCHandleType.Pinned)
        ' &H1 makes the call return at once, and &H4 makes szSound the WAV data itself rather than
        ' a sound name; that is why the bytes stay pinned.
        PlaySoundW(bytes, IntPtr.Zero, &H1 Or &H4)
        ' The old buffer is freed only after the new sound has been started in its place.
        If previous.IsAllocated Then previous.Free()
    End Sub
    Public Shared Sub ClickItem()
        Const ClickWav As String = "EasyLoan.hwandsw.wav"
        Dim a As [Assembly] = [Assembly].GetExecutingAssembly()
        Dim strm As Stream = a.GetManifestResourceStream(ClickWav)
        Dim bytes(CInt(strm.Length)) As Byte
        strm.Read(bytes, 0, CInt(strm.Length))
        strm.Close()
        Dim previous As Runtime.InteropServices.GCHandle = Playing
        Playing = Runtime.InteropServices.GCHandle.Alloc(bytes, Runtime.InteropServices.GCHandleType.Pinned)
        PlaySoundW(bytes, IntPtr.Zero, &H1 Or &H4)
        ' This uses the same handoff as MenuPop, so the two methods can be called in any order.
        If previous.IsAllocated Then previous.Free()
    End Sub
End Class
