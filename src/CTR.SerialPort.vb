Option Strict Off
Option Explicit On

Imports System
Imports System.Windows.Forms
Imports System.DateTime
Imports Microsoft.WindowsCE.Forms

Imports SerialNET.System.IO
Imports System.Threading.Timer
Partial Public Class CTR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents means handlers declared with Handles follow whichever port this field holds.
    ''' </summary>
    Public WithEvents SerialPort As SerialNET.Port = New SerialNET.Port

End Class
