Option Strict Off
Option Explicit On 
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.Math

Partial Public Class CTR
	Inherits System.Windows.Forms.Form
End Class
