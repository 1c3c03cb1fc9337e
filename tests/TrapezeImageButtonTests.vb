''' <summary>
''' Checks the tile's click, hover, focus and badge behaviour on a shown form. It raises protected
''' event methods on the tile and its PictureBox1 by reflection, and pumps the message loop so the
''' tile's timed changes happen. xUnit makes a new instance for each test, so the constructor gives
''' each test a fresh form. That form holds the tile, set up like the install tile, and a text box
''' that can take focus away; Dispose closes the form.
''' </summary>
Public Class TrapezeImageButtonTests
    Implements IDisposable

    Private ReadOnly form As New Form()
    Private ReadOnly other As New TextBox()
    Private ReadOnly tile As New TrapezeImageButton()
    ''' <summary>
    ''' Child controls are found by name; they exist as soon as the tile is constructed.
    ''' </summary>
    Private ReadOnly picture As Control = tile.Controls("PictureBox1")
    Private ReadOnly caption As Control = tile.Controls("Label1")

    ''' <summary>The tile as the form's designer sets up cmd_install.</summary>
    Public Sub New()
        tile.BackColor = Color.Transparent
        tile.ButtonColor = Color.Lime
        tile.data = ""
        tile.Description = "Installation starten"
        tile.isEnabled = True
        tile.Size = New Size(653, 48)
        form.Controls.Add(other)
        form.Controls.Add(tile)
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    <Fact>
    Sub PressAndEnterRaiseOnLClickOnceAfterSpringBack_DisabledIgnoresBoth()
        Dim paddings As New List(Of Padding)
        AddHandler tile.OnLClick, Sub() paddings.Add(tile.Padding)
        ' A press pads the picture by 8 at once but raises OnLClick only later, after the padding
        ' has sprung back to empty.
        Press(tile)
        Assert.Equal(New Padding(8), tile.Padding)
        Assert.Empty(paddings)
        Assert.True(PumpUntil(Function() paddings.Count = 1))
        ' Enter through the protected OnKeyDown raises the event as well.
        Raise(tile, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Assert.True(PumpUntil(Function() paddings.Count = 2))
        PumpUntil(Function() False, 400)
        Assert.Equal({Padding.Empty, Padding.Empty}, paddings)

        ' When disabled, neither a press nor Enter raises the event, and the picture turns dim
        ' grey.
        tile.isEnabled = False
        Press(tile)
        Raise(tile, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        PumpUntil(Function() False, 400)
        Assert.Equal(2, paddings.Count)
        Assert.Equal(Color.DimGray, picture.BackColor)
    End Sub

    <Fact>
    Sub HoverFlipsCaptionOpenAndLeavingClosed_AlsoAfterDisablingWhileOpen_OnlyWithDescription()
        Raise(picture, "OnMouseEnter", EventArgs.Empty)
        ' Hovering opens the caption to 30 pixels high; leaving closes it to 0.
        Assert.True(PumpUntil(Function() caption.Height = 30))
        Raise(picture, "OnMouseLeave", EventArgs.Empty)
        Assert.True(PumpUntil(Function() caption.Height = 0))

        Raise(picture, "OnMouseEnter", EventArgs.Empty)
        PumpUntil(Function() False, 300)
        ' Disabling while the caption is open closes it even though the mouse has not left.
        tile.isEnabled = False
        PumpUntil(Function() False, 300)
        Assert.Equal(0, caption.Height)
        Raise(picture, "OnMouseLeave", EventArgs.Empty)
        tile.isEnabled = True
        Raise(picture, "OnMouseEnter", EventArgs.Empty)
        Assert.True(PumpUntil(Function() caption.Height = 30))
        Raise(picture, "OnMouseLeave", EventArgs.Empty)
        Assert.True(PumpUntil(Function() caption.Height = 0))

        ' With no description the caption stays closed on hover.
        tile.Description = ""
        Raise(picture, "OnMouseEnter", EventArgs.Empty)
        PumpUntil(Function() False, 300)
        Assert.Equal(0, caption.Height)
    End Sub

    <Fact>
    Sub FocusShadesColourByHalfAndLosingItRestores()
        tile.ButtonColor = Color.DeepSkyBlue
        tile.Focus()
        ' Focus halves each colour channel and rounds: DeepSkyBlue 0,191,255 becomes 0,96,128, on
        ' the picture and the caption alike.
        Assert.True(PumpUntil(Function() picture.BackColor = Color.FromArgb(0, 96, 128)))
        Assert.Equal(Color.FromArgb(0, 96, 128), caption.BackColor)
        other.Focus()
        Assert.True(PumpUntil(Function() picture.BackColor = Color.DeepSkyBlue))
        Assert.Equal(Color.DeepSkyBlue, caption.BackColor)
    End Sub

    <Fact>
    Sub DataShowsRedBadgeAndEmptyHidesIt()
        Dim badge As Control = tile.Controls("lbl_data")
        ' Non-empty data shows in a red badge; empty data hides the badge.
        tile.data = "3"
        Assert.True(badge.Visible)
        Assert.Equal("3", badge.Text)
        Assert.Equal(Color.Red, badge.BackColor)
        tile.data = ""
        Assert.False(badge.Visible)
    End Sub
End Class
