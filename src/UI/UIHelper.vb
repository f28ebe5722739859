' Screen-drawing helpers: rectangles, sprites, styled text, subtitles and help messages through
' game natives, plus one overlay box drawn with the script hook's Graphics object. DrawUIText
' relies on order: SetUpDraw only issues the text-style natives and DrawText only issues the
' display call, so the style is set first. The only module state is the shared helpFont used by
' DrawTextWithEffect.
Imports System.Drawing
Imports GTA.Native
Imports GTA

Namespace UI
Public Module UIHelper
    ''' <summary>
    ''' Created once with the module and reused by every DrawTextWithEffect call, at size 0.5 scaled
    ''' by FontScaling.FontSize.
    ''' </summary>
    Private helpFont As New GTA.Font(0.5, FontScaling.FontSize)

    Public Sub DrawUIRect(pos As PointF, size As SizeF, color As Color)
        [Function].Call("DRAW_RECT", pos.X, pos.Y, size.Width, size.Height, color.R, color.G, color.B, color.A)
    End Sub

    ''' <summary>
    ''' Loads the texture dictionary named by texture, then asks it for a texture of the same name;
    ''' the returned handle is the txd value DrawUISprite expects.
    ''' </summary>
    Public Function RequestUISpriteTexture(texture As String) As Integer
        Dim txd As Integer = [Function].Call(Of Integer)("LOAD_TXD", texture)
        Return [Function].Call(Of Integer)("GET_TEXTURE", txd, texture)
    End Function

    Public Sub DrawUISprite(txd As Integer, pos As PointF, size As SizeF, rot As Single, color As Color)
        [Function].Call("DRAW_SPRITE", txd, pos.X, pos.Y, size.Width, size.Height, rot, color.R, color.G, color.B, color.A)
    End Sub

    ''' <summary>
    ''' Background, drop shadow and edge are all set off first, then at most one is switched on by
    ''' type: 1 background, 2 drop shadow, 3 edge; any other value, such as 0, leaves plain text.
    ''' </summary>
    Private Sub SetUpDraw(type As Integer, size As SizeF, color As Color, font As Integer)
        [Function].Call("SET_TEXT_FONT", font)
        [Function].Call("SET_TEXT_BACKGROUND", 0)
        [Function].Call("SET_TEXT_DROPSHADOW", 0, 0, 0, 0, 255)
        [Function].Call("SET_TEXT_EDGE", 0, 0, 0, 0, 255)
        Select Case type
            Case 1
                [Function].Call("SET_TEXT_BACKGROUND", 1)
            Case 2
                [Function].Call("SET_TEXT_DROPSHADOW", 1, 0, 0, 0, 255)
            Case 3
                [Function].Call("SET_TEXT_EDGE", 1, 0, 0, 0, 255)
        End Select

        [Function].Call("SET_TEXT_COLOUR", color.R, color.G, color.B, color.A)
        [Function].Call("SET_TEXT_SCALE", size.Width, size.Height)
        ' Turns on proportional spacing and switches justify, centring and right justification
        ' off.
        [Function].Call("SET_TEXT_PROPORTIONAL", 1)
        [Function].Call("SET_TEXT_JUSTIFY", 0)
        [Function].Call("SET_TEXT_CENTRE", 0)
        [Function].Call("SET_TEXT_RIGHT_JUSTIFY", 0)
    End Sub

    ''' <summary>
    ''' Measures the string before displaying it and returns that width; DrawUIText discards the
    ''' value.
    ''' </summary>
    Private Function DrawText(pos As PointF, text As String) As Single
        Dim width As Single = [Function].Call(Of Single)("GET_STRING_WIDTH_WITH_STRING", "STRING", text)

        [Function].Call("DISPLAY_TEXT_WITH_LITERAL_STRING", pos.X, pos.Y, "STRING", text)
        Return width
    End Function

    Public Sub DrawUIText(type As Integer, pos As PointF, text As String, font As Integer)
        ' Scale is always 0.28 by 0.28 and colour white at alpha 240 (FromArgb takes alpha first),
        ' so only effect type, position and font vary per call.
        SetUpDraw(type, New SizeF(0.28, 0.28), Color.FromArgb(255, 255, 255, 240), font)
        DrawText(pos, text)
    End Sub

    Public Sub ShowSubtitle(text As String, Optional duration As Integer = 4000)
        [Function].Call("PRINT_STRING_WITH_LITERAL_STRING_NOW", "STRING", text, duration, 1)
    End Sub

    ''' <summary>
    ''' Because the native works for the current frame, this must be called every frame the help
    ''' should stay visible.
    ''' </summary>
    Public Sub DisplayHelpTextThisFrame(gxt As String)
        [Function].Call("DISPLAY_HELP_TEXT_THIS_FRAME", gxt, False)
    End Sub

    ''' <summary>
    ''' Uses the FOREVER help native rather than PRINT_HELP as ShowHelp does; ClearHelp is this
    ''' module's way to remove help text.
    ''' </summary>
    Public Sub ShowHelpWithString(gxt As String)

        [Function].Call("LOAD_ADDITIONAL_TEXT", "STRING", 99)
        [Function].Call("PRINT_HELP_FOREVER_WITH_STRING", gxt, "STRING")
    End Sub

    Public Sub ShowHelp(gxt As String)
        [Function].Call("PRINT_HELP", gxt)
    End Sub

    Public Sub ClearHelp()
        [Function].Call("CLEAR_HELP")
    End Sub

    Public Sub DrawTextWithEffect(e As GraphicsEventArgs, text As String, Optional width As Single = 350)
        ' Any exception while drawing is caught and discarded, so that frame's overlay is skipped.
        Try
            If Game.Paused Then
                Return
            End If

            ' Rows are counted by splitting on CRLF: text with no CRLF counts as one row, and
            ' lines separated only by LF are not counted.
            Dim rows As Integer = Split(text, vbCrLf).Count()
            ' Anchored at (100, 50) with 27 units of height per row; three lines at the default
            ' width give a 350 by 81 box.
            Dim rect As RectangleF = New RectangleF(New PointF(100, 50), New SizeF(width, 27 * rows))
            ' Keeps black but sets alpha to 100, giving a translucent backdrop behind the white
            ' text.
            Dim rectColor As Color = Color.FromArgb(100, Color.Black)
            Dim textColor As Color = Color.White

            e.Graphics.DrawRectangle(rect, rectColor)
            ' Inset 5 on every side, so a 350 by 81 box yields a 340 by 71 text area starting at
            ' (105, 55).
            Dim textRect As RectangleF = New RectangleF(New PointF(rect.X + 5, rect.Y + 5), New SizeF(rect.Width - 10, rect.Height - 10))
            e.Graphics.DrawText(text, textRect, TextAlignment.Left, textColor, helpFont)
        Catch ex As Exception
        End Try
    End Sub

End Module
End Namespace
