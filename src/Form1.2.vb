Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Threading
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports Microsoft.Win32

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

End Class
