''' <summary>
''' The shared colour set that frmMain's paint handlers reach through Imports DaldeDor.RObject.
''' </summary>
Public Module RObject
    Private ReadOnly Colors As New RenegadeColorsClass

    Public ReadOnly Property cLineColor() As Color
        Get
            Return Colors.cLineColor
        End Get
    End Property
End Module
