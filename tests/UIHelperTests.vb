''' <summary>
''' Checks the drawing and text helpers against the natives and drawings they produce. Each test
''' calls a helper, then compares the recorded native calls, or the drawings on a fresh
''' GraphicsEventArgs, with what is expected. NativeTest resets the record first, so an index such
''' as Calls(4) counts from the test's own first call.
''' </summary>
Public Class UIHelperTests
    Inherits NativeTest

    Private ReadOnly pos As New PointF(0.1, 0.2)
    Private ReadOnly size As New SizeF(0.3, 0.4)
    ''' <summary>
    ''' Each channel differs (alpha 4, red 1, green 2, blue 3), so the expected argument order R, G,
    ''' B, A is really tested.
    ''' </summary>
    Private ReadOnly c As Color = Color.FromArgb(4, 1, 2, 3)

    <Fact>
    Public Sub DrawsRect()
        DrawUIRect(pos, size, c)
        Sees({"DRAW_RECT", pos.X, pos.Y, size.Width, size.Height, c.R, c.G, c.B, c.A})
    End Sub

    <Fact>
    Public Sub LoadsAndDrawsSprite()
        ' GET_TEXTURE must receive LOAD_TXD's answer 7, and the helper returns GET_TEXTURE's
        ' answer 9.
        [Function].Results("LOAD_TXD") = 7
        [Function].Results("GET_TEXTURE") = 9
        Assert.Equal(9, RequestUISpriteTexture("hud"))
        DrawUISprite(9, pos, size, 45, c)
        Sees({"LOAD_TXD", "hud"}, {"GET_TEXTURE", 7, "hud"}, {"DRAW_SPRITE", 9, pos.X, pos.Y, size.Width, size.Height, 45.0F, c.R, c.G, c.B, c.A})
    End Sub

    <Fact>
    Public Sub DrawsText()
        Dim white As Color = Color.FromArgb(255, 255, 255, 240)
        DrawUIText(1, pos, "Hi", 3)
        Sees({"SET_TEXT_FONT", 3}, {"SET_TEXT_BACKGROUND", 0}, {"SET_TEXT_DROPSHADOW", 0, 0, 0, 0, 255}, {"SET_TEXT_EDGE", 0, 0, 0, 0, 255},
             {"SET_TEXT_BACKGROUND", 1}, {"SET_TEXT_COLOUR", white.R, white.G, white.B, white.A}, {"SET_TEXT_SCALE", 0.28F, 0.28F},
             {"SET_TEXT_PROPORTIONAL", 1}, {"SET_TEXT_JUSTIFY", 0}, {"SET_TEXT_CENTRE", 0}, {"SET_TEXT_RIGHT_JUSTIFY", 0},
             {"GET_STRING_WIDTH_WITH_STRING", "STRING", "Hi"}, {"DISPLAY_TEXT_WITH_LITERAL_STRING", pos.X, pos.Y, "STRING", "Hi"})
    End Sub

    <Theory>
    <InlineData(2, "SET_TEXT_DROPSHADOW")>
    <InlineData(3, "SET_TEXT_EDGE")>
    <InlineData(0, Nothing)>
    Public Sub DrawsTextWithOnlyTheChosenEffect(type As Integer, effect As String)
        DrawUIText(type, pos, "Hi", 0)
        ' After the four reset calls, type 2 or 3 sends its effect again at index 4 with first
        ' argument 1, for 13 calls; type 0 sends none, so SET_TEXT_COLOUR sits at index 4 and
        ' there are 12.
        Assert.Equal(Of Object)(If(effect, "SET_TEXT_COLOUR"), [Function].Calls(4)(0))
        Assert.Equal(If(effect Is Nothing, 12, 13), [Function].Calls.Count)
        If effect IsNot Nothing Then Assert.Equal(Of Object)(1, [Function].Calls(4)(1))
    End Sub

    <Fact>
    Public Sub ShowsSubtitle()
        ShowSubtitle("Hi")
        ShowSubtitle("Yo", 100)
        Sees({"PRINT_STRING_WITH_LITERAL_STRING_NOW", "STRING", "Hi", 4000, 1}, {"PRINT_STRING_WITH_LITERAL_STRING_NOW", "STRING", "Yo", 100, 1})
    End Sub

    <Fact>
    Public Sub ShowsAndClearsHelp()
        DisplayHelpTextThisFrame("A")
        ShowHelpWithString("B")
        ShowHelp("C")
        ClearHelp()
        Sees({"DISPLAY_HELP_TEXT_THIS_FRAME", "A", False}, {"LOAD_ADDITIONAL_TEXT", "STRING", 99}, {"PRINT_HELP_FOREVER_WITH_STRING", "B", "STRING"},
             {"PRINT_HELP", "C"}, {"CLEAR_HELP"})
    End Sub

    <Fact>
    Public Sub DrawsTextInBox()
        Dim e As New GraphicsEventArgs
        DrawTextWithEffect(e, "a" & vbCrLf & "b")
        ' The default box is 350 wide at (100, 50) and 27 high per row, so two rows make 54; the
        ' text rectangle sits 5 inside on every side: 105, 55, 340 by 44.
        Assert.Equal({New RectangleF(100, 50, 350, 54), Color.FromArgb(100, Color.Black)}, e.Graphics.Drawn(0))
        Assert.Equal({"a" & vbCrLf & "b", New RectangleF(105, 55, 340, 44), TextAlignment.Left, Color.White}, e.Graphics.Drawn(1).Take(4))
    End Sub

    <Fact>
    Public Sub CountsBoxRowsByCrLfOnly()
        Dim e As New GraphicsEventArgs
        ' A lone vbLf is no row break, so the box stays one row, 27 high, at the given width 200.
        DrawTextWithEffect(e, "a" & vbLf & "b", 200)
        Assert.Equal(New RectangleF(100, 50, 200, 27), e.Graphics.Drawn(0)(0))
    End Sub

    <Fact>
    Public Sub DrawsNoBoxWhilePaused()
        Dim e As New GraphicsEventArgs
        Game.Paused = True
        DrawTextWithEffect(e, "a")
        Assert.Empty(e.Graphics.Drawn)
    End Sub

    <Fact>
    Public Sub SkipsFrameOnException()
        ' A Nothing event argument makes the helper fail; the exception must be caught, with no
        ' native recorded.
        DrawTextWithEffect(Nothing, "a")
        Sees()
    End Sub
End Class
