' Nested control classes give a form's inputs a shared look: each starts with empty text, and all
' but the label start 200 wide and disabled, so code must enable them before use. The text,
' multiline edit and combo classes recolour themselves from their own focus and enabled events:
' white on blue while focused, black on white after focus leaves. Their enabled handler sets the
' background to white or the system light control colour, so the disabled look follows Enabled.
' Check and radio boxes get only the defaults, and the label right-aligns its text at height 12.
Partial Public Class FormControls

    Public Class MyText : Inherits System.Windows.Forms.TextBox
        Sub New()
            MyBase.New()
            Me.Text = ""
            Me.Width = 200
            Me.Enabled = False
        End Sub

        ''' <summary>
        ''' Enter and Leave work as a pair: Leave restores black on white whatever colours the box
        ''' had before Enter.
        ''' </summary>
        Sub EnterHandler(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Enter
            Me.ForeColor = System.Drawing.Color.White
            Me.BackColor = System.Drawing.Color.Blue
        End Sub
        Sub LeaveHandler(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Leave
            Me.ForeColor = System.Drawing.Color.Black
            Me.BackColor = System.Drawing.Color.White
        End Sub
        Sub DisableHandler(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.EnabledChanged
            ' Sender is Object, so Enabled and BackColor are late-bound and need Option Strict
            ' Off; Sender is this control because the handler listens on MyBase.
            Sender.BackColor = IIf(Sender.enabled, System.Drawing.Color.White, System.Drawing.SystemColors.ControlLight)
        End Sub
    End Class

    Public Class MyEdit : Inherits System.Windows.Forms.TextBox
        Sub New()
            MyBase.New()
            Me.Text = ""
            Me.Width = 200
            Me.Multiline = True
            ' Same settings as the single-line box except Multiline, which lets it hold several
            ' lines.
            Me.Enabled = False
        End Sub

        Sub EnterHandler(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Enter
            Me.ForeColor = System.Drawing.Color.White
            Me.BackColor = System.Drawing.Color.Blue
        End Sub
        Sub LeaveHandler(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Leave
            Me.ForeColor = System.Drawing.Color.Black
            Me.BackColor = System.Drawing.Color.White
        End Sub
        Sub DisableHandler(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.EnabledChanged
            Sender.BackColor = IIf(Sender.enabled, System.Drawing.Color.White, System.Drawing.SystemColors.ControlLight)
        End Sub
    End Class

    Public Class MyCombo : Inherits System.Windows.Forms.ComboBox
        Sub New()
            MyBase.New()
            Me.Text = ""
            Me.Width = 200
            Me.Enabled = False
        End Sub

        Sub EnterHandler(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Enter
            Me.ForeColor = System.Drawing.Color.White
            Me.BackColor = System.Drawing.Color.Blue
        End Sub
        Sub LeaveHandler(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Leave
            Me.ForeColor = System.Drawing.Color.Black
            Me.BackColor = System.Drawing.Color.White
        End Sub
        Sub DisableHandler(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.EnabledChanged
            ' Only BackColor changes here, so ForeColor keeps whatever the focus handlers last
            ' set.
            Sender.BackColor = IIf(Sender.enabled, System.Drawing.Color.White, System.Drawing.SystemColors.ControlLight)
        End Sub
    End Class

    Public Class MyCheck : Inherits System.Windows.Forms.CheckBox
        Sub New()
            MyBase.New()
            Me.Text = ""
            Me.Width = 200
            Me.Enabled = False
        End Sub
    End Class
    Public Class MyRadio : Inherits System.Windows.Forms.RadioButton
        Sub New()
            MyBase.New()
            Me.Text = ""
            Me.Width = 200
            Me.Enabled = False
        End Sub
    End Class

    Public Class MyLabel : Inherits System.Windows.Forms.Label
        Sub New()
            MyBase.New()
            Me.Text = ""
            Me.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            Me.Height = 12
        End Sub
    End Class

End Class
