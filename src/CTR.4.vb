Option Strict On
Option Explicit On

Imports System
Imports System.IO.Ports
Imports System.Data.SqlClient
Imports System.Math


Partial Public Class CTR
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#Region " Windows Form Designer generated code "

#End Region

#End Region

End Class
