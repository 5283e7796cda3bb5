Imports System.Data.OleDb
Imports AxMapWinGIS
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports MapWinGIS
Imports System.ComponentModel
Imports System.Web
Imports System.Web.Services

Namespace Whale
Partial Public Class WhaleTrack
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

End Class
End Namespace
