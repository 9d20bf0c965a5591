Imports System.Runtime.InteropServices

Public Class Helpers

''' <summary>
''' The path is passed as a wide (UTF-16) string, which the device's PlaySound takes. The return
''' value reports success and is not checked by the caller.
''' </summary>
<DllImport("coredll.dll", CharSet:=CharSet.Unicode, ExactSpelling:=True, SetLastError:=True)> _
    Public Shared Function [PlaySound]( _
    ByVal szSound As String, _
    ByVal hMod As IntPtr, _
    ByVal flags As PlaySoundFlags) As Int32
    End Function

    ''' <summary>
    ''' SND_ALIAS_ID contains the SND_ALIAS bit, and SND_RESOURCE contains the SND_MEMORY bit, so
    ''' test these flags with their full values.
    ''' </summary>
    <Flags()> _
    Public Enum PlaySoundFlags
        SND_SYNC = &H0
        SND_ASYNC = &H1
        SND_NODEFAULT = &H2
        SND_MEMORY = &H4
        SND_LOOP = &H8
        SND_NOSTOP = &H10
        SND_NOWAIT = &H2000
        SND_ALIAS = &H10000
        SND_ALIAS_ID = &H110000
        SND_FILENAME = &H20000
        SND_RESOURCE = &H40004
    End Enum
End Class

Public Class Sound
    Inherits Helpers

    ''' <summary>
    ''' SND_FILENAME without SND_ASYNC plays synchronously, so this call blocks until the sound
    ''' ends.
    ''' </summary>
    Public Sub Play(ByVal strFileName As String)

        ' Play the sound
        PlaySound(strFileName, System.IntPtr.Zero, PlaySoundFlags.SND_FILENAME)

    End Sub

End Class
