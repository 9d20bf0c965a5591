' Receives window messages for the form. A WM_HOTKEY message goes to ButtonPressed with its
' WParam, the hot-key id, which RegisterRecordKey sets to each key's own code; all other messages
' go to the base handler.
Imports Microsoft.WindowsCE.Forms

Partial Public Class CTR

    Public Class myMessageWindow

        Inherits MessageWindow

        Public Const WM_HOTKEY As Integer = &H312
        Dim frmCTR As CTR

        Public Sub New(ByVal frmCTR As CTR)
            Me.frmCTR = frmCTR
        End Sub

        Protected Overrides Sub WndProc(ByRef msg As Microsoft.WindowsCE.Forms.Message)

            Select Case msg.Msg

                Case WM_HOTKEY

                    'when key to press found do you action here.
                    frmCTR.ButtonPressed(msg.WParam.ToInt32())

                Case Else

                    MyBase.WndProc(msg)

            End Select

        End Sub

    End Class

    ''' <summary>
    ''' The field order follows the Win32 SYSTEMTIME layout of eight 16-bit values.
    ''' </summary>
    Public Structure SYSTEMTIME
        Public wYear As UInt16
        Public wMonth As UInt16
        Public wDayOfWeek As UInt16
        Public wDay As UInt16
        Public wHour As UInt16
        Public wMinute As UInt16
        Public wSecond As UInt16
        Public wMilliseconds As UInt16
    End Structure

End Class
