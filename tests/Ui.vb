Imports System.Reflection

''' <summary>
''' Drives Windows Forms controls in the test's own process: raises their input events and pumps
''' the message loop, so that timers tick and modal dialogs can be answered.
''' </summary>
Module Ui
    Sub Raise(target As Control, method As String, e As EventArgs)
        GetType(Control).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {e})
    End Sub

    ''' <summary>A mouse press on the tile's picture.</summary>
    Sub Press(tile As Control)
        Raise(tile.Controls("PictureBox1"), "OnClick", EventArgs.Empty)
    End Sub

    Function PumpUntil(done As Func(Of Boolean), Optional milliseconds As Integer = 5000) As Boolean
        Dim watch As Stopwatch = Stopwatch.StartNew()
        While Not done() AndAlso watch.ElapsedMilliseconds < milliseconds
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Return done()
    End Function

    ''' <summary>
    ''' Hands each dialog that opens beside the given form to answer, until the form is disposed.
    ''' The returned function counts the dialogs answered.
    ''' </summary>
    Function AnswerDialogs(owner As Form, answer As Action(Of Form)) As Func(Of Integer)
        Dim answered As Integer = 0
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
            Dim dialog As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f IsNot owner AndAlso f.Visible)
            If dialog Is Nothing Then Exit Sub
            answered += 1
            answer(dialog)
        End Sub
        AddHandler owner.Disposed, Sub() timer.Dispose()
        timer.Start()
        Return Function() answered
    End Function

    Function Button(dialog As Form, text As String) As Button
        Return dialog.Controls.OfType(Of Button).Single(Function(b) b.Text.Replace("&", "") = text)
    End Function
End Module
