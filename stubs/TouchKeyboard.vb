' Stand-in for DevComponents DotNetBar's touch keyboard (DevComponents.DotNetBar.Keyboard:
' TouchKeyboard, VirtualKeyboard, Keyboard, TouchKeyboardStyle), used by 012_POS's dialogs.
' No registry serves it. ShowKeyboard opens a small floating keypad window over the caller's
' form; its keys edit the target TextBox directly (no SendKeys), raising the box's KeyPress and
' KeyUp as typed keys do: a key types its caption at the caret, Back deletes before the caret,
' Space types a space, Enter moves to the next control.

Namespace DevComponents.DotNetBar.Keyboard

    ''' <summary>How the keypad is shown. Every value (the callers also pass 2) shows it floating.</summary>
    Public Enum TouchKeyboardStyle
        Floating = 1
    End Enum

    ''' <summary>A keypad layout: rows of key captions.</summary>
    Public Class Keyboard
        Public Const BackKey As String = "Back"
        Public Const EnterKey As String = "Enter"
        Public Const SpaceKey As String = "Space"

        Public ReadOnly Property Rows As New List(Of String())
    End Class

    ''' <summary>The control that draws the keys of its Keyboard and applies them to its target.</summary>
    Public Class VirtualKeyboard
        Inherits Control

        Private _Keyboard As Keyboard
        Friend Property Target As Control

        Public Property Keyboard As Keyboard
            Get
                Return _Keyboard
            End Get
            Set(ByVal value As Keyboard)
                SuspendLayout()
                _Keyboard = value
                Controls.Clear()
                If value IsNot Nothing Then
                    For Each row As String() In value.Rows
                        For Each caption As String In row
                            Dim key As New Button With {.Text = caption, .TabStop = False}
                            AddHandler key.Click, Sub() PressKey(caption)
                            Controls.Add(key)
                        Next
                    Next
                End If
                ResumeLayout()
            End Set
        End Property

        ''' <summary>Rows share the height, and the keys of a row share its width.</summary>
        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            If _Keyboard Is Nothing OrElse _Keyboard.Rows.Count = 0 OrElse Controls.Count <> _Keyboard.Rows.Sum(Function(r) r.Length) Then Return
            Dim height As Integer = ClientSize.Height \ _Keyboard.Rows.Count
            Dim index As Integer = 0
            For r As Integer = 0 To _Keyboard.Rows.Count - 1
                Dim count As Integer = _Keyboard.Rows(r).Length
                For k As Integer = 0 To count - 1
                    Dim left As Integer = ClientSize.Width * k \ count
                    Controls(index).SetBounds(left, r * height, ClientSize.Width * (k + 1) \ count - left, height)
                    index += 1
                Next
            Next
        End Sub

        ''' <summary>The TextBox a key edits: the target itself, or the focused box of the target form.</summary>
        Private Function TargetBox() As TextBoxBase
            Dim current As Control = Target
            While TypeOf current Is ContainerControl AndAlso DirectCast(current, ContainerControl).ActiveControl IsNot Nothing
                current = DirectCast(current, ContainerControl).ActiveControl
            End While
            Return TryCast(current, TextBoxBase)
        End Function

        Private Sub PressKey(ByVal caption As String)
            Dim box As TextBoxBase = TargetBox()
            If box Is Nothing OrElse box.ReadOnly OrElse Not box.Enabled Then Return
            Select Case caption
                Case Keyboard.BackKey
                    KeyIn(box, ChrW(8), Sub()
                                            If box.SelectionLength = 0 AndAlso box.SelectionStart > 0 Then box.Select(box.SelectionStart - 1, 1)
                                            box.SelectedText = ""
                                        End Sub)
                Case Keyboard.EnterKey
                    Dim form As Form = box.FindForm()
                    If form IsNot Nothing Then form.SelectNextControl(box, True, True, True, True)
                Case Else
                    For Each ch As Char In If(caption = Keyboard.SpaceKey, " ", caption)
                        KeyIn(box, ch, Sub() box.SelectedText = ch)
                    Next
            End Select
        End Sub

        ''' <summary>
        ''' A key as the box gets it from a keyboard: its KeyPress handlers see it first (and may
        ''' refuse it), then the edit, then its KeyUp handlers (which work out what follows from it).
        ''' </summary>
        Private Shared Sub KeyIn(ByVal box As TextBoxBase, ByVal ch As Char, ByVal edit As Action)
            Dim press As New KeyPressEventArgs(ch)
            Raise(box, "OnKeyPress", press)
            If press.Handled Then Return
            edit()
            Dim code As Keys
            Select Case ch
                Case ChrW(8) : code = Keys.Back
                Case "."c : code = Keys.OemPeriod
                Case "-"c : code = Keys.OemMinus
                Case ","c : code = Keys.Oemcomma
                Case Else : code = CType(AscW(Char.ToUpper(ch)), Keys)
            End Select
            Raise(box, "OnKeyUp", New KeyEventArgs(code))
        End Sub

        Private Shared Sub Raise(ByVal box As Control, ByVal name As String, ByVal e As EventArgs)
            GetType(Control).GetMethod(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(box, {e})
        End Sub
    End Class

    ''' <summary>The component on a form that shows the keypad window for a control.</summary>
    Public Class TouchKeyboard
        Inherits System.ComponentModel.Component

        Private Pad As Form

        Public ReadOnly Property KeyboardControl As New VirtualKeyboard With {.Dock = DockStyle.Fill}
        Public Property FloatingLocation As Point
        Public Property FloatingSize As Size = New Size(400, 200)
        Public Property Location As Point
        Public Property Text As String = ""

        Public Sub New()
            NewPad()
        End Sub

        ''' <summary>The keypad window holds KeyboardControl, which is thus not Visible until shown.</summary>
        Private Sub NewPad()
            Pad = New Form With {.FormBorderStyle = FormBorderStyle.FixedToolWindow, .ShowInTaskbar = False,
                .TopMost = True, .StartPosition = FormStartPosition.Manual}
            KeyboardControl.Show()
            Pad.Controls.Add(KeyboardControl)
            AddHandler Pad.FormClosing, AddressOf Pad_FormClosing
        End Sub

        ''' <summary>Shows the keypad at FloatingLocation/FloatingSize, above the form of control, editing control.</summary>
        Public Sub ShowKeyboard(ByVal control As Control, ByVal style As TouchKeyboardStyle)
            If Pad.IsDisposed Then NewPad()
            KeyboardControl.Target = control
            Pad.Text = Text
            Dim owner As Form = If(TryCast(control, Form), control.FindForm())
            If owner IsNot Nothing AndAlso owner IsNot Pad.Owner Then AddHandler owner.FormClosed, AddressOf Owner_FormClosed
            Pad.Owner = owner
            Pad.Bounds = New Rectangle(FloatingLocation, FloatingSize)
            ' A window shown before its modal owner's message loop starts (from the owner's Load)
            ' stays disabled with the others under Mono: it is shown from that loop instead. The
            ' box keeps the focus, so typed keys still reach it.
            Dim ShowPad As MethodInvoker = Sub()
                                               Pad.Show()
                                               Dim box As Control = If(TryCast(control, ContainerControl)?.ActiveControl, control)
                                               box.Focus()
                                           End Sub
            If owner IsNot Nothing AndAlso owner.Modal AndAlso owner.IsHandleCreated Then owner.BeginInvoke(ShowPad) Else ShowPad()
        End Sub

        ''' <summary>The keypad closes with its owner (a dialog that closes, a window closed; Mono closes
        ''' no owned window), since a keypad left open, even hidden, keeps the program running. The next
        ''' ShowKeyboard makes it anew.</summary>
        Private Sub Owner_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
            If Pad.IsDisposed Then Return
            Pad.Controls.Remove(KeyboardControl)
            KeyboardControl.Hide()
            Pad.Dispose()
        End Sub

        ''' <summary>Closing the keypad hides it for the next ShowKeyboard. When its owner closes, it
        ''' closes too and lets go of KeyboardControl.</summary>
        Private Sub Pad_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
            If e.CloseReason = CloseReason.UserClosing Then
                e.Cancel = True
                Pad.Hide()
            Else
                Pad.Controls.Remove(KeyboardControl)
            End If
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                Pad.Dispose()
                KeyboardControl.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
