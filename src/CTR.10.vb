#Region "Option and Implements"
Option Strict On
Option Explicit On

#End Region

Imports System.Threading


Partial Public Class CTR
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

#Region " Variable Declarations "

#End Region
#End Region

End Class 'CTR
