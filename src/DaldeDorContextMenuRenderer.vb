' Draws context menu items in a yellow-on-brown scheme. For every item's text, the text is forced
' to yellow in a bold font, and the owning strip's background is set to brown. The item background
' first gets the base rendering. A hovered item then gets a yellow outline, and a pressed item
' gets a translucent orange fill instead.
Option Strict On
Option Explicit On

''' <summary>
''' This class is used to render context menu like in Renegade.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> _
Public Class DaldeDorContextMenuRenderer
    Inherits ToolStripRenderer

    ''' <summary>
    ''' Width-3 pen used for the hover outline, drawn from the item's origin to its full size.
    ''' </summary>
    Dim pRenYellow As New Pen(Color.FromArgb(254, 213, 40), 3)
    Dim pRenBrown As New Pen(Color.FromArgb(73, 49, 11), 3)
    Dim bRenYellow As New SolidBrush(Color.FromArgb(254, 213, 40))
    Dim bRenBrown As New SolidBrush(Color.FromArgb(73, 49, 11))
    Dim fRenText As New Font("Franklin Gothic Medium", 8.25!, FontStyle.Bold)

    Protected Overrides Sub OnRenderItemText(ByVal e As System.Windows.Forms.ToolStripItemTextRenderEventArgs)
        e.TextColor = Color.FromArgb(254, 213, 40)
        e.ToolStrip.BackColor = Color.FromArgb(73, 49, 11)
        e.TextFont = fRenText
        MyBase.OnRenderItemText(e)

    End Sub

    Protected Overrides Sub OnRenderMenuItemBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
        MyBase.OnRenderMenuItemBackground(e)
        Dim g As Graphics = e.Graphics


        If e.Item.Selected Then
            If e.Item.Pressed Then

                ' Alpha 100 of 255 lets the base background show through beneath the orange wash.
                Dim bPressed As New SolidBrush(Color.FromArgb(100, 255, 174, 40))
                g.FillRectangle(bPressed, New Rectangle(0, 0, e.Item.Bounds.Width, e.Item.Bounds.Height))
                bPressed.Dispose()
            Else
                ' Rectangles start at 0,0 because item painting uses item-local coordinates, so
                ' only the size of Bounds matters.
                g.DrawRectangle(pRenYellow, New Rectangle(0, 0, e.Item.Bounds.Width, e.Item.Bounds.Height))
            End If

        End If

    End Sub


End Class
