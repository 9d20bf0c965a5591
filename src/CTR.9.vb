#Region " Option Statements "

Option Strict On
Option Explicit On 

#End Region

#Region " Imports "

Imports SerialNET
Imports System
Imports System.Drawing
Imports System.ComponentModel

Imports Microsoft.VisualBasic
Imports Microsoft.WindowsCE.Forms

' NOTE: mscorlib.dll is required for this application, but the "Add References" dialog 
'       does not list it.  It is referenced and used by default.  It cannot be removed.

#End Region

Partial Public Class CTR
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#Region " Fields "

#End Region

#Region " Methods "

#End Region

#End Region

End Class
