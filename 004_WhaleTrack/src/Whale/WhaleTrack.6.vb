Imports MapWinGIS
Imports System.Math
Imports System.Data.OleDb
Imports WhaleTrack.Whale.WhaleTrack
Imports System.Web.HttpUtility

Namespace Whale
Partial Public Class WhaleTrack
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

#End Region
End Class

End Namespace
