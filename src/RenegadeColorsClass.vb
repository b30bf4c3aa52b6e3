''' <summary>
''' This class holds the colors, pens and brushes used to draw the menus. Change the colors to your liking here.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> _
Public Class RenegadeColorsClass
    ''' <summary>
    ''' Colours are ARGB with alpha first: 255 is opaque, 140 makes disabled text partly
    ''' transparent, and 40 makes the background a faint wash.
    ''' </summary>
    Private _cTextColor As Color = Color.FromArgb(255, 255, 213, 40)
    Private _cDisabledTextColor As Color = Color.FromArgb(140, 255, 213, 40)
    Private _cLineColor As Color = Color.FromArgb(255, 255, 174, 40)
    Private _cDisabledLineColor As Color = Color.FromArgb(255, 255, 174, 40)
    Private _cBkColor As Color = Color.FromArgb(40, 255, 174, 40)

    ''' <summary>
    ''' Field initializers run in declaration order, so the colour fields must stay above these
    ''' pens. Each pen reads its colour once at construction and is never rebuilt.
    ''' </summary>
    Private _pTextColor As New Pen(_cTextColor, 3)
    Private _pDisabledTextColor As New Pen(_cDisabledTextColor, 3)
    Private _pLineColor As New Pen(_cLineColor, 3)
    Private _pDisabledLineColor As New Pen(_cDisabledLineColor, 3)
    Private _pBkColor As New Pen(_cBkColor, 3)

    ''' <summary>
    ''' Brushes are built the same way, once at construction from the colour fields, and are never
    ''' replaced afterward.
    ''' </summary>
    Private _bTextColor As New SolidBrush(_cTextColor)
    Private _bDisabledTextColor As New SolidBrush(_cDisabledTextColor)
    Private _bLineColor As New SolidBrush(_cLineColor)
    Private _bDisabledLineColor As New SolidBrush(_cDisabledLineColor)
    Private _bBkColor As New SolidBrush(_cBkColor)

    ''' <summary>
    ''' These are getters only with no setters, so colours change only by editing the initializers
    ''' above.
    ''' </summary>
    ReadOnly Property cTextColor() As Color
        Get
            Return _cTextColor
        End Get
    End Property
    ReadOnly Property cDisabledTextColor() As Color
        Get
            Return _cDisabledTextColor
        End Get
    End Property
    ReadOnly Property cLineColor() As Color
        Get
            Return _cLineColor
        End Get
    End Property
    ReadOnly Property cDisabledLineColor() As Color
        Get
            Return _cDisabledLineColor
        End Get
    End Property
    ReadOnly Property cBkColor() As Color
        Get
            Return _cBkColor
        End Get
    End Property

    ''' <summary>
    ''' Every call returns the same Pen instance, so a caller that disposes it breaks it for all
    ''' later users of this object.
    ''' </summary>
    ReadOnly Property pTextColor() As Pen
        Get
            Return _pTextColor
        End Get
    End Property
    ReadOnly Property pDisabledTextColor() As Pen
        Get
            Return _pDisabledTextColor
        End Get
    End Property
    ReadOnly Property pLineColor() As Pen
        Get
            Return _pLineColor
        End Get
    End Property
    ReadOnly Property pDisabledLineColor() As Pen
        Get
            Return _pDisabledLineColor
        End Get
    End Property
    ReadOnly Property pBkColor() As Pen
        Get
            Return _pBkColor
        End Get
    End Property

    ''' <summary>
    ''' Brushes are shared in the same way. DaldeDorMenuRenderer fills the hover tint with bBkColor
    ''' directly, so it must not be disposed there.
    ''' </summary>
    ReadOnly Property bTextColor() As SolidBrush
        Get
            Return _bTextColor
        End Get
    End Property
    ReadOnly Property bDisabledTextColor() As SolidBrush
        Get
            Return _bDisabledTextColor
        End Get
    End Property
    ReadOnly Property bLineColor() As SolidBrush
        Get
            Return _bLineColor
        End Get
    End Property
    ReadOnly Property bDisabledLineColor() As SolidBrush
        Get
            Return _bDisabledLineColor
        End Get
    End Property
    ReadOnly Property bBkColor() As SolidBrush
        Get
            Return _bBkColor
        End Get
    End Property

End Class
