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
    ''' WithEvents lets SerialPort_OnRead handle OnRead; its StartTrigger also syncs serial and TCP
    ''' replies for Kenwood, Icom and Elecraft.
    ''' </summary>
    Public WithEvents SerialPort As SerialNET.Port = New SerialNET.Port

End Class
