' Stand-in for Infragistics' UltraDesktopAlert, which no registry here serves. It holds only the
' members DaldeDor's frmMain sets and calls: Show pops up a small window at the lower right of the
' screen with the caption and the text (markup left out, entities decoded), plays the sound, closes
' itself after AutoCloseDelay milliseconds when AutoClose is True, and a click on its text raises
' DesktopAlertLinkClicked with the WindowInfo it was shown with.
Imports System.ComponentModel

Namespace Infragistics.Win
    Public Enum DefaultableBoolean
        [Default]
        [True]
        [False]
    End Enum

    Public Class FontData
        Public Property Name As String
        Public Property BoldAsString As String
        Public Property SizeInPoints As Single
    End Class

    Public Class Appearance
        Public Property BackColor As Color
        Public Property BackColor2 As Color
        Public Property ForeColor As Color
        Public Property ForeColorDisabled As Color
        Public Property Image As Object
        Public Property TextHAlignAsString As String
        Public ReadOnly Property FontData As New FontData
    End Class
End Namespace

Namespace Infragistics.Win.Misc
    Public Enum AnimationScrollDirection
        UpAndLeft
    End Enum

    Public Enum AnimationSpeed
        Medium
    End Enum

    Public Enum AnimationStyle
        ScrollHorizontal
    End Enum

    Public Enum MultipleWindowDisplayStyle
        Cascade
    End Enum

    Public Enum DesktopAlertStyle
        Office2007
    End Enum

    Public Class UltraDesktopAlertShowWindowInfo
        Public Property Caption As String
        Public Property Text As String
        Public Property Data As Object
        Public Property Sound As Stream
    End Class

    Public Class DesktopAlertLinkClickedEventArgs
        Inherits EventArgs
        Public Sub New(ByVal info As UltraDesktopAlertShowWindowInfo)
            WindowInfo = info
        End Sub
        Public ReadOnly Property WindowInfo As UltraDesktopAlertShowWindowInfo
    End Class

    Public Class UltraDesktopAlert
        Inherits Component
        Implements ISupportInitialize

        Public Property AllowMove As DefaultableBoolean
        Public Property AnimationScrollDirectionShow As AnimationScrollDirection
        Public Property AnimationSpeed As AnimationSpeed
        Public Property AnimationStyleAutoClose As AnimationStyle
        Public Property AnimationStyleShow As AnimationStyle
        Public Property Appearance As New Appearance
        Public Property AutoClose As DefaultableBoolean = DefaultableBoolean.True
        Public Property AutoCloseDelay As Integer = 5000
        Public Property CaptionAppearance As New Appearance
        Public Property CaptionHotTrackAppearance As New Appearance
        Public Property CloseButtonVisible As DefaultableBoolean = DefaultableBoolean.True
        Public Property GripAreaAppearance As New Appearance
        Public Property MultipleWindowDisplayStyle As MultipleWindowDisplayStyle
        Public Property Opacity As Single = 1.0!
        Public Property Style As DesktopAlertStyle
        Public Property TextAppearance As New Appearance
        Public Property TextHotTrackAppearance As New Appearance

        Public Event DesktopAlertLinkClicked As EventHandler(Of DesktopAlertLinkClickedEventArgs)

        Private ReadOnly OpenWindows As New List(Of Form)

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Private Shared Function PlainText(ByVal markup As String) As String
            Dim text As String = System.Text.RegularExpressions.Regex.Replace(If(markup, ""), "<br\s*/?>", " ")
            text = System.Text.RegularExpressions.Regex.Replace(text, "<[^>]*>", "")
            Return Net.WebUtility.HtmlDecode(text).Trim()
        End Function

        Public Sub Show(ByVal windowInfo As UltraDesktopAlertShowWindowInfo)
            Dim back As Color = If(Appearance.BackColor.IsEmpty, SystemColors.Info, Appearance.BackColor)
            Dim window As New Form With {.FormBorderStyle = FormBorderStyle.None, .ShowInTaskbar = False, .TopMost = True,
                .StartPosition = FormStartPosition.Manual, .Size = New Size(240, 90), .BackColor = back,
                .Opacity = Opacity, .Text = windowInfo.Caption}
            Dim caption As New Label With {.Text = windowInfo.Caption, .Dock = DockStyle.Top, .Height = 26, .UseMnemonic = False,
                .TextAlign = ContentAlignment.MiddleCenter, .ForeColor = CaptionAppearance.ForeColor, .Name = "Caption"}
            Dim body As New Label With {.Text = PlainText(windowInfo.Text), .Dock = DockStyle.Fill, .UseMnemonic = False,
                .TextAlign = ContentAlignment.MiddleCenter, .ForeColor = TextAppearance.ForeColor, .Cursor = Cursors.Hand, .Name = "Text"}
            AddHandler body.Click, Sub() RaiseEvent DesktopAlertLinkClicked(Me, New DesktopAlertLinkClickedEventArgs(windowInfo))
            window.Controls.Add(body)
            window.Controls.Add(caption)
            If CloseButtonVisible <> DefaultableBoolean.False Then
                Dim closeButton As New Label With {.Text = "x", .AutoSize = True, .Cursor = Cursors.Hand, .ForeColor = caption.ForeColor}
                AddHandler closeButton.Click, Sub() window.Close()
                caption.Controls.Add(closeButton)
                closeButton.Location = New Point(window.Width - 16, 2)
            End If
            ' Each further open alert is cascaded up and left of the one before it.
            Dim area As Rectangle = Screen.PrimaryScreen.WorkingArea
            Dim offset As Integer = OpenWindows.Count * 20
            window.Location = New Point(area.Right - window.Width - 8 - offset, area.Bottom - window.Height - 8 - offset)
            OpenWindows.Add(window)
            AddHandler window.FormClosed, Sub() OpenWindows.Remove(window)
            If AutoClose <> DefaultableBoolean.False Then
                Dim closer As New Timer With {.Interval = Math.Max(1, AutoCloseDelay)}
                ' Mono ignores Close while another modal form is active, so it is tried on each tick until the alert has closed.
                AddHandler closer.Tick, Sub() window.Close()
                AddHandler window.FormClosed, Sub() closer.Dispose()
                closer.Start()
            End If
            window.Show()
            If windowInfo.Sound IsNot Nothing Then
                windowInfo.Sound.Position = 0
                Call New Media.SoundPlayer(windowInfo.Sound).Play()
            End If
        End Sub
    End Class
End Namespace
