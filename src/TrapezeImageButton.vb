''' <summary>
''' A clickable image tile that shows a short pressed animation before raising its click event, and
''' can slide out a description label on hover. A mouse click, the Enter key or PerformClick starts
''' tim_animation, and its tick resets the padding and raises OnLClick, so handlers run only after
''' that delay. Entering and leaving with the mouse toggle tim_description. Its tick opens Label1 to
''' 30 pixels or closes it to zero, and shown tracks which state it is in. The stored color v_color
''' is the value that focus loss and re-enabling restore.
''' </summary>
<System.ComponentModel.DefaultEvent("OnLClick")> _
Public Class TrapezeImageButton
    Event OnLClick()

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.Label1.Size = New Size(Label1.Width, 0)


    End Sub

    ''' <summary>
    ''' This keeps the chosen color so it can be restored after the control is greyed out or
    ''' darkened on focus.
    ''' </summary>
    Private v_color As Color = Drawing.Color.DeepSkyBlue
    Private v_enab As Boolean = True
    Private shown As Boolean = False
    Private Sub PictureBox1_Click() Handles PictureBox1.Click, Label1.Click

        If v_enab Then
            ' The 8-pixel padding is the visible pressed state. It stays until tim_animation ticks
            ' and clears it.
            Me.Padding = New System.Windows.Forms.Padding(8)
            tim_animation.Start()
        End If
    End Sub

    Property data() As String
        Set(ByVal value As String)
            Me.lbl_data.Text = value
            If value = "" Then
                lbl_data.Visible = False
            Else
                lbl_data.Visible = True
            End If
        End Set
        Get
            Return lbl_data.Text
        End Get
    End Property
    Property ButtonColor() As Color
        Set(ByVal value As Color)
            ' v_color is updated as well, so later focus and enable changes use the new color.
            PictureBox1.BackColor = value
            Label1.BackColor = value
            v_color = value
        End Set
        Get
            Return v_color
        End Get
    End Property
    Public Overrides Property ForeColor() As Color
        Set(ByVal value As Color)
            Label1.ForeColor = value
        End Set
        Get
            Return Label1.ForeColor
        End Get
    End Property
    Property Image() As Image
        Set(ByVal value As Image)
            PictureBox1.Image = value
        End Set
        Get
            Return PictureBox1.Image
        End Get
    End Property
    Property Description() As String
        Set(ByVal value As String)
            Label1.Text = value

        End Set
        Get
            Return Label1.Text
        End Get
    End Property

    Private Sub tim_animation_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tim_animation.Tick
        ' Stopping first makes each start give exactly one tick. The padding is cleared before the
        ' event is raised, so handlers see the control back in its normal state.
        tim_animation.Stop()
        Me.Padding = New System.Windows.Forms.Padding(0)
        RaiseEvent OnLClick()
    End Sub
    Private Sub TrapezeImageButton_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        PictureBox1.Location = New Point(0, 0)
        PictureBox1.Size = New Size(Me.Size.Width, Me.Size.Height)
    End Sub

    Friend Sub PerformClick()
        tim_animation.Start()
    End Sub
    Property isEnabled() As Boolean
        Set(ByVal value As Boolean)
            v_enab = value
            If value Then
                PictureBox1.BackColor = v_color
                PictureBox1.Cursor = Cursors.Hand
                Me.TabStop = True

            Else
                ' Only the picture box turns grey. The description closes at once, and shown is
                ' reset so the next tick would open it again.
                PictureBox1.BackColor = Drawing.Color.DimGray
                PictureBox1.Cursor = Cursors.Default
                Me.Label1.Size = New Size(Label1.Width, 0)
                shown = False
                Me.TabStop = False
            End If
        End Set
        Get
            Return v_enab
        End Get
    End Property

    Private Sub TrapezeImageButton_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseEnter, Label1.MouseEnter
        If Description = "" Then
            Exit Sub
        End If
        If isEnabled Then
            ' Enter and leave share one toggle. If the pointer leaves before the pending tick, the
            ' tick is cancelled and the label never opens. Otherwise the leave starts a new tick
            ' that closes it.
            If tim_description.Enabled Then
                tim_description.Stop()
            Else
                tim_description.Start()
            End If
        End If
    End Sub

    Private Sub TrapezeImageButton_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseLeave, Label1.MouseLeave
        If Description = "" Then
            Exit Sub
        End If
        If isEnabled Then
            If tim_description.Enabled Then
                tim_description.Stop()
            Else
                tim_description.Start()
            End If
        End If
    End Sub

    Private Sub tim_description_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tim_description.Tick
        ' Each tick flips the label between 0 and 30 pixels high and then stops the timer.
        If shown Then
            Me.Label1.Size = New Size(Label1.Width, 0)
            shown = False
        Else
            Me.Label1.Size = New Size(Label1.Width, 30)
            shown = True
        End If
        tim_description.Stop()
    End Sub
    Private Sub TrapezeImageButton_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        If v_enab = True Then
            Dim col As Color = v_color
            Try
                ' Each channel is halved with rounding to even. For example, DeepSkyBlue
                ' (0,191,255) becomes (0,96,128). FromArgb with three values always gives full
                ' opacity.
                col = Color.FromArgb(CInt(col.R / 2), col.G, col.B)
            Catch
                Color.FromArgb(0, col.G, col.B)
            End Try

            Try
                col = Color.FromArgb(col.R, CInt(col.G / 2), col.B)
            Catch
                Color.FromArgb(col.R, 0, col.B)
            End Try
            Try
                col = Color.FromArgb(col.R, col.G, CInt(col.B / 2))
            Catch
                Color.FromArgb(col.R, col.G, 0)
            End Try
            PictureBox1.BackColor = col
            Label1.BackColor = col
        End If
    End Sub

    Private Sub TrapezeImageButton_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        ' This only restores the color when enabled, because a disabled button keeps its grey.
        If v_enab = True Then
            PictureBox1.BackColor = v_color
            Label1.BackColor = v_color
        End If
    End Sub
    Private Sub TrapezeImageButton_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Enter goes through the same v_enab check as a mouse click.
        If e.KeyCode = Keys.Enter Then
            PictureBox1_Click()
        End If
    End Sub
End Class
