' Adds a desktop alert component field to the main form's partial class.
#Region "Includes"
Imports System.Threading
Imports System.Net.Sockets
Imports Microsoft.Win32.Registry
Imports System.Text.ASCIIEncoding
Imports DaldeDor.RObject
#End Region
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Form"
    ''' <summary>
    ''' WithEvents lets Handles clauses elsewhere in the class bind methods to this alert's events.
    ''' </summary>
    Public WithEvents Alert As Infragistics.Win.Misc.UltraDesktopAlert
#End Region

End Class
