#Region " Imports "
Imports System.Data.OleDb
Imports System.Web.HttpUtility
Imports AxMapWinGIS.AxMap
Imports Microsoft.Office.Core
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports StormSource.Gps
Imports VB = Microsoft.VisualBasic
#End Region


Namespace Whale
Partial Public Class WhaleTrack
    Inherits System.Windows.Forms.Form

End Class
End Namespace
