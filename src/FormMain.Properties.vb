Option Strict Off
Option Explicit On
Imports System.Data.OleDb


Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region "プロパティ" '------------------------------------------------------------------------------------
#End Region

End Class
