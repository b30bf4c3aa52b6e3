' Paints the main menu strip. Each top-level item named mnuSettings or mnuExit is drawn as its own
' resource image stretched to the item's size. A hovered item gets a faint tint over its image,
' and a pressed item gets a stronger orange wash. Text is yellow and bold, and the strip
' background comes from a shared RenegadeColorsClass instance, whose line colour also draws the
' strip border.
Option Strict On
Option Explicit On

''' <summary>
''' This class is used to draw DaldeDor's menustrip.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> _
Public Class DaldeDorMenuRenderer
    Inherits ToolStripRenderer
    ''' <summary>
    ''' Shared colour set that supplies the background colour and brush and the border colour.
    ''' </summary>
    Private RenegadeColors As New RenegadeColorsClass
    Private fRenText As New Font("Franklin Gothic Medium", 8.25!, FontStyle.Bold)

    Protected Overrides Sub OnRenderItemText(ByVal e As System.Windows.Forms.ToolStripItemTextRenderEventArgs)
        e.TextColor = Color.FromArgb(254, 213, 40)
        ' cBkColor has alpha 40, so the strip background is a faint translucent orange rather than
        ' a solid fill.
        e.ToolStrip.BackColor = RenegadeColors.cBkColor
        e.TextFont = fRenText
        MyBase.OnRenderItemText(e)

    End Sub

    Protected Overrides Sub OnRenderMenuItemBackground(ByVal e As System.Windows.Forms.ToolStripItemRenderEventArgs)
        Dim g As Graphics = e.Graphics


        If e.Item.Selected Then
            If e.Item.Pressed Then
                ' Only these two names get an image; an item with any other name paints nothing
                ' here, leaving whatever is beneath.
                Select Case e.Item.Name
                    Case "mnuSettings"
                        g.DrawImage(My.Resources.menu_p1, New Rectangle(0, 0, e.Item.Bounds.Width, e.Item.Bounds.Height))

                        ' Alpha 100 over the image makes the pressed state clearly stronger than
                        ' the alpha-40 hover tint.
                        Dim bPressed As New SolidBrush(Color.FromArgb(100, 255, 174, 40))
                        g.FillRectangle(bPressed, New Rectangle(0, 0, e.Item.Bounds.Width, e.Item.Bounds.Height))
                        bPressed.Dispose()


                    Case "mnuExit"
                        g.DrawImage(My.Resources.menu_p2, New Rectangle(0, 0, e.Item.Bounds.Width, e.Item.Bounds.Height))

                        Dim bPressed As New SolidBrush(Color.FromArgb(100, 255, 174, 40))
                        g.FillRectangle(bPressed, New Rectangle(0, 0, e.Item.Bounds.Width, e.Item.Bounds.Height))
                        bPressed.Dispose()
                End Select

            Else


                Select Case e.Item.Name
                    Case "mnuSettings"
                        g.DrawImage(My.Resources.menu_p1, New Rectangle(0, 0, e.Item.Bounds.Width, e.Item.Bounds.Height))


                    Case "mnuExit"
                        g.DrawImage(My.Resources.menu_p2, New Rectangle(0, 0, e.Item.Bounds.Width, e.Item.Bounds.Height))
                End Select

                ' The hover tint is drawn after the image so it overlays it, and it applies even
                ' when the name matched neither case.
                g.FillRectangle(RenegadeColors.bBkColor, New Rectangle(0, 0, e.Item.Bounds.Width, e.Item.Bounds.Height))
            End If

        Else
            ' Unselected items show only their image with no overlay.
            Select Case e.Item.Name
                Case "mnuSettings"
                    g.DrawImage(My.Resources.menu_p1, New Rectangle(0, 0, e.Item.Bounds.Width, e.Item.Bounds.Height))


                Case "mnuExit"
                    g.DrawImage(My.Resources.menu_p2, New Rectangle(0, 0, e.Item.Bounds.Width, e.Item.Bounds.Height))
            End Select
        End If

    End Sub

    Protected Overrides Sub OnRenderToolStripBorder(ByVal e As System.Windows.Forms.ToolStripRenderEventArgs)
        ' A new width-4 pen is created on each border paint and disposed right after, unlike the
        ' long-lived pens in the colour set.
        Dim pBorder As New Pen(RenegadeColors.cLineColor, 4)
        e.Graphics.DrawRectangle(pBorder, e.AffectedBounds)
        pBorder.Dispose()
    End Sub
End Class
