Option Strict Off
Option Explicit On 

Imports System
Imports System.Threading

Imports Microsoft
Imports SerialNET
Imports Microsoft.Win32
Imports CTR.Ctr.Util

Partial Public Class CTR
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
#End Region

End Class
