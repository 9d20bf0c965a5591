#Region " Option Statements "

Option Strict Off
Option Explicit On

#End Region

#Region " Imports "

Imports SerialNET
Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports System.Threading

Imports Microsoft
Imports Microsoft.Win32
Imports CTR.Ctr.Util
Imports Microsoft.VisualBasic
Imports Microsoft.WindowsCE.Forms
Imports System.Math
Imports System.Security.Cryptography
Imports System.Runtime.CompilerServices
Imports System.Data.SqlTypes

' NOTE: mscorlib.dll is required for this application, but the "Add References" dialog 
'       does not list it.  It is referenced and used by default.  It cannot be removed.

#End Region

Partial Public Class CTR
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#Region "Option and Implements"
#End Region

#Region " Fields "

#End Region

#Region " Methods "

#End Region

#Region " Variable Declarations "

#End Region
#End Region

End Class 'CTR
