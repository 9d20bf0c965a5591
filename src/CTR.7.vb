#Region " Imports "
Imports System.Math
Imports System.Security.Cryptography
Imports System.Runtime.CompilerServices
Imports System.Data.SqlTypes
#End Region

Partial Public Class CTR
    Inherits System.Windows.Forms.Form

End Class
