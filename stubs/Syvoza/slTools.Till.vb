' Stand-in for the maker's framework (Syvoza.slTools): message box, status window, number and text
' input dialogs, and text helpers.
Imports System.Globalization

Namespace Syvoza.slTools

    ''' <summary>Layout helpers shared by the small dialogs of this file.</summary>
    Friend Module TillDlg
        Public Function NewDialog(name As String, title As String, w As Integer, h As Integer) As Form
            Dim f As New Form With {.Name = name}
            Setup(f, w, h, title)
            Return f
        End Function

        Public Sub Setup(f As Form, w As Integer, h As Integer, title As String)
            f.Text = title : f.FormBorderStyle = FormBorderStyle.FixedDialog : f.MaximizeBox = False
            f.MinimizeBox = False : f.ShowInTaskbar = False : f.StartPosition = FormStartPosition.CenterScreen
            f.ClientSize = New Size(w, h)
        End Sub

        ''' <summary>Adds a button at the bottom right, right to left in call order.</summary>
        Public Function AddButton(f As Form, name As String, text As String, result As DialogResult, slot As Integer) As Button
            Dim b As New Button With {.Name = name, .Text = text, .DialogResult = result, .Size = New Size(85, 27)}
            b.Location = New Point(f.ClientSize.Width - (slot + 1) * 95, f.ClientSize.Height - 37)
            b.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
            f.Controls.Add(b)
            Return b
        End Function

        Public Function AddLabel(f As Form, name As String, text As String, top As Integer, height As Integer) As Label
            Dim l As New Label With {.Name = name, .Text = text, .Location = New Point(12, top),
                .Size = New Size(f.ClientSize.Width - 24, height)}
            f.Controls.Add(l)
            Return l
        End Function

        Public Function IconImage(icon As MessageBoxIcon) As Image
            Select Case icon
                Case MessageBoxIcon.Error : Return SystemIcons.Error.ToBitmap()
                Case MessageBoxIcon.Question : Return SystemIcons.Question.ToBitmap()
                Case MessageBoxIcon.Information : Return SystemIcons.Information.ToBitmap()
            End Select
            Return Nothing
        End Function
    End Module

    Public Enum SyvozaMessageBoxButtons
        OK
        OKCancel
    End Enum

    ''' <summary>Modal message: a text, an optional detail (scrollable) and the chosen buttons.</summary>
    Public Class SyvozaMessage
        Public Shared Function Show(text As String, title As String) As DialogResult
            Return Show(text, "", title, SyvozaMessageBoxButtons.OK, MessageBoxIcon.None)
        End Function

        Public Shared Function Show(text As String, detail As String, title As String) As DialogResult
            Return Show(text, detail, title, SyvozaMessageBoxButtons.OK, MessageBoxIcon.None)
        End Function

        Public Shared Function Show(text As String, detail As String, title As String, buttons As SyvozaMessageBoxButtons, icon As MessageBoxIcon) As DialogResult
            Dim hasDetail As Boolean = Not String.IsNullOrEmpty(detail)
            Using f As Form = NewDialog("SyvozaMessage", title, 420, If(hasDetail, 230, 110))
                Dim left As Integer = 12
                Dim img As Image = IconImage(icon)
                If img IsNot Nothing Then
                    f.Controls.Add(New PictureBox With {.Name = "picIcon", .Image = img, .Location = New Point(12, 12), .Size = New Size(32, 32)})
                    left = 52
                End If
                Dim l As Label = AddLabel(f, "lblText", text, 12, 40)
                l.Left = left : l.Width = f.ClientSize.Width - left - 12
                If hasDetail Then
                    f.Controls.Add(New TextBox With {.Name = "txtDetail", .Text = detail, .Multiline = True, .ReadOnly = True,
                        .ScrollBars = ScrollBars.Vertical, .Location = New Point(12, 56), .Size = New Size(396, 120)})
                End If
                Select Case buttons
                    Case SyvozaMessageBoxButtons.OKCancel
                        f.CancelButton = AddButton(f, "btnCancel", "Annuler", DialogResult.Cancel, 0)
                        f.AcceptButton = AddButton(f, "btnOK", "OK", DialogResult.OK, 1)
                    Case Else
                        Dim ok As Button = AddButton(f, "btnOK", "OK", DialogResult.OK, 0)
                        f.AcceptButton = ok : f.CancelButton = ok
                End Select
                Return f.ShowDialog()
            End Using
        End Function
    End Class

    ''' <summary>Non-modal progress window. With AllowClose the user may close it, which only hides
    ''' it (Visible becomes False); otherwise the close box does nothing.</summary>
    Public Class frmStatus
        Inherits Form

        Public Enum StatusImageEnum
            None
            Info
        End Enum

        Private ReadOnly lbl As Label
        Private ReadOnly pic As PictureBox
        Private mImage As StatusImageEnum
        Public Property AllowClose As Boolean

        Public Sub New()
            Name = "frmStatus"
            Setup(Me, 380, 70, "Veuillez patienter")
            TopMost = True
            pic = New PictureBox With {.Name = "picStatus", .Location = New Point(12, 19), .Size = New Size(32, 32), .Visible = False}
            lbl = New Label With {.Name = "lblStatus", .Location = New Point(52, 12), .Size = New Size(316, 46), .TextAlign = ContentAlignment.MiddleLeft}
            Controls.Add(pic) : Controls.Add(lbl)
        End Sub

        Public Property DisplayImage As StatusImageEnum
            Get
                Return mImage
            End Get
            Set(value As StatusImageEnum)
                mImage = value
                pic.Image = IconImage(If(value = StatusImageEnum.Info, MessageBoxIcon.Information, MessageBoxIcon.None))
                pic.Visible = pic.Image IsNot Nothing
            End Set
        End Property

        ''' <summary>Shows the window (if hidden) with this text and lets it paint.</summary>
        Public Overloads Sub Show(text As String)
            lbl.Text = text
            If Not Visible Then MyBase.Show()
            Refresh()
            Application.DoEvents()
        End Sub

        Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
            If e.CloseReason = CloseReason.UserClosing OrElse e.CloseReason = CloseReason.None Then
                e.Cancel = True
                If AllowClose Then Hide()
            End If
            MyBase.OnFormClosing(e)
        End Sub
    End Class

    ''' <summary>Modal number entry; Result holds the number read in French format.</summary>
    Public Class frmEnterNumber
        Inherits Form

        Private ReadOnly lbl As Label
        Private ReadOnly txt As TextBox
        Private mFormat As C1.Win.C1Input.FormatTypeEnum
        Public Property Result As Decimal

        Public Sub New()
            Name = "frmEnterNumber"
            Setup(Me, 320, 110, "Saisie")
            lbl = AddLabel(Me, "lblPrompt", "", 10, 20)
            txt = New TextBox With {.Name = "txtNumber", .Location = New Point(12, 35), .Width = 296, .TextAlign = HorizontalAlignment.Right}
            Controls.Add(txt)
            CancelButton = AddButton(Me, "btnCancel", "Annuler", DialogResult.Cancel, 0)
            Dim ok As Button = AddButton(Me, "btnOK", "OK", DialogResult.None, 1)
            AcceptButton = ok
            AddHandler ok.Click, AddressOf OkClick
        End Sub

        Public Overloads Function ShowDialog(prompt As String, format As C1.Win.C1Input.FormatTypeEnum) As DialogResult
            lbl.Text = prompt : mFormat = format : txt.Text = ""
            Return ShowDialog()
        End Function

        ''' <summary>Reads "25,50" (a dot is taken as the decimal comma; a currency amount may carry "€").</summary>
        Public Function TryRead(text As String, ByRef value As Decimal) As Boolean
            Dim styles As NumberStyles = If(mFormat = C1.Win.C1Input.FormatTypeEnum.Currency, NumberStyles.Currency, NumberStyles.Number)
            Return Decimal.TryParse(Trim(text).Replace(".", ","), styles, CultureInfo.GetCultureInfo("fr-FR"), value)
        End Function

        Private Sub OkClick(sender As Object, e As EventArgs)
            Dim v As Decimal
            If TryRead(txt.Text, v) Then
                Result = v
                DialogResult = DialogResult.OK
            Else
                txt.SelectAll() : txt.Focus()
            End If
        End Sub
    End Class

    Public Class cTools
        ''' <summary>Modal text entry limited to maxLength characters; "" when cancelled.</summary>
        Public Shared Function GetInput(prompt As String, maxLength As Integer) As String
            Using f As Form = NewDialog("frmGetInput", "Saisie", 320, 110)
                AddLabel(f, "lblPrompt", prompt, 10, 20)
                Dim txt As New TextBox With {.Name = "txtInput", .Location = New Point(12, 35), .Width = 296, .MaxLength = maxLength}
                f.Controls.Add(txt)
                f.CancelButton = AddButton(f, "btnCancel", "Annuler", DialogResult.Cancel, 0)
                f.AcceptButton = AddButton(f, "btnOK", "OK", DialogResult.OK, 1)
                Return If(f.ShowDialog() = DialogResult.OK, txt.Text, "")
            End Using
        End Function

        ''' <summary>True when the text is a whole number (optional sign, digits only).</summary>
        Public Shared Function IsInteger(text As String) As Boolean
            Dim v As Long
            Return text IsNot Nothing AndAlso Long.TryParse(text.Trim(), NumberStyles.AllowLeadingSign Or NumberStyles.AllowLeadingWhite Or NumberStyles.AllowTrailingWhite, CultureInfo.InvariantCulture, v)
        End Function
    End Class

End Namespace
