Imports WindowsControlLibrary3
Imports System.Drawing.Printing
Imports stdole
Imports System.Web
Imports System.Web.Services
Imports Microsoft.Office.Interop
Imports Microsoft.Win32

Namespace Whale
Partial Public Class WhaleTrack
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

End Class
End Namespace
