' A TextBox for numeric entry whose checking runs in two stages. As the user types, the KeyPress
' handler lets Backspace through and keeps any other character only if Validate accepts it, while
' ProcessCmdKey swallows Ctrl+V so that shortcut cannot bring in unfiltered text. Later a caller
' runs CheckInput, which applies the required, decimal, padding, negative and range rules in that
' order and stops at the first failure with a resource-file message. Several property setters read
' another property's current value, so the order of assignment decides whether a value is
' accepted.
Imports System.Resources
Imports System.Windows.Forms
Imports System.Globalization
Imports VB = Microsoft.VisualBasic

Public Class uCtrlTextBox
    Inherits TextBox

    Private _blnRequiredField As Boolean = False
    Private _dblMaxValue As Double = 9999999
    Private _dblMinValue As Double = 0
    Private _intDecimalSpaces As Integer = 0
    Private _blnDecimalAllowed As Boolean = True

    Private _blnPaddingForDecimalNeeded As Boolean = True
    Private _blnNegativeAllowed As Boolean = True

    Private _blnKeyPress As Boolean = False

    ''' <summary>
    ''' Resource manager over the file-based tctrl resources in the Resources folder under the
    ''' startup path; CheckInput takes every message text and caption from it, by keys such as
    ''' uctlTextBox.Required.
    ''' </summary>
    Private _objResourceNumericUsercontrol As ResourceManager

    Public Sub New()
        ' An empty context menu replaces the standard edit menu, so right-click offers no Paste
        ' entry.
        Dim objContextMenu As ContextMenu = New ContextMenu()
        MyBase.ContextMenu = objContextMenu
        Try
            ' Any failure is rethrown as a plain exception with a fixed message, so the original
            ' exception type and detail do not reach the caller.
            _objResourceNumericUsercontrol = ResourceManager.CreateFileBasedResourceManager("tctrl", System.Windows.Forms.Application.StartupPath & "\Resources\", Nothing)
        Catch newEx As Exception
            Throw New Exception("Text Resource File Not Found")
        End Try
        _objResourceNumericUsercontrol = ResourceManager.CreateFileBasedResourceManager("tctrl", System.Windows.Forms.Application.StartupPath & "\Resources\", Nothing)
        MyBase.TextAlign = HorizontalAlignment.Left
    End Sub

    ''' <summary>
    '''That property allows you to indicate if the input is required or not
    ''' </summary>
    Public Property Required() As Boolean
        Get
            Return _blnRequiredField
        End Get
        Set(ByVal value As Boolean)
            _blnRequiredField = value
        End Set
    End Property

    Public Property NegativeAllowed() As Boolean
        Get
            Return _blnNegativeAllowed
        End Get
        Set(ByVal value As Boolean)
            _blnNegativeAllowed = value
        End Set
    End Property


    ''' <summary>
    '''That property allows you to control the max value of the input to be entered
    ''' </summary>
    Public Property MaxValue() As Double
        Get
            Return _dblMaxValue
        End Get
        Set(ByVal value As Double)
            ' A rejected value only shows a message and keeps the old maximum, so callers get no
            ' error back. MaxValue is not compared with MinValue here; only the MinValue setter
            ' checks the pair, so assign MaxValue first: from the defaults, setting MinValue 10
            ' and then MaxValue 5 keeps both.
            If ((Not _blnNegativeAllowed) And (value < 0)) Then
                MessageBox.Show("Negative Values Not Allowed , Please Check Max Range ")
            Else
                _dblMaxValue = value
            End If
        End Set
    End Property

    ''' <summary>
    '''That property allows you to control the min value of the input to be entered
    ''' </summary>
    Public Property MinValue() As Double
        Get
            Return _dblMinValue
        End Get
        Set(ByVal value As Double)
            ' Compared with the maximum already stored, so under the default maximum of 9999999 a
            ' minimum of 10000000 is refused.
            If (value > _dblMaxValue) Then
                MessageBox.Show("Please Check Max Range / Min Range Property " & vbCrLf & "MaxValue Should Be Greater or Equal to MinValue")
            ElseIf ((Not _blnNegativeAllowed) And (value < 0)) Then
                MessageBox.Show("Negative Values Not Allowed , Please Check Min Range ")
            Else
                _dblMinValue = value
            End If
        End Set
    End Property

    ''' <summary>
    '''That property allows you to indicate if decimal value can be entered or not
    ''' </summary>
    Public Property DecimalAllowed() As Boolean
        Get
            Return _blnDecimalAllowed
        End Get
        Set(ByVal value As Boolean)
            _blnDecimalAllowed = value
        End Set
    End Property

    ''' <summary>
    '''That property allows you to control the number of decimal allowed for the input
    ''' </summary>
    Public Property DecimalSpaces() As Integer
        Get
            Return _intDecimalSpaces
        End Get
        Set(ByVal value As Integer)
            ' The check reads DecimalAllowed as it stands, so set DecimalAllowed before this. On
            ' rejection only the parameter is reset to 0; the stored DecimalSpaces keeps its
            ' earlier value.
            If (value > 0) And (Not _blnDecimalAllowed) Then
                MessageBox.Show("Invalid Decimal Spaces" & vbCrLf & "If Decimal Allowed is False then U can't Enter Assign Decimal Spaces", " User Control Text Box")
                value = 0
            Else
                _intDecimalSpaces = value
            End If
        End Set
    End Property

    ''' <summary>
    '''That property allows you to indicate if decimal value should be padded or not
    ''' </summary>
    Public Property PaddingForDecimalNeeded() As Boolean
        Get
            Return _blnPaddingForDecimalNeeded
        End Get
        Set(ByVal value As Boolean)
            ' Same pattern as DecimalSpaces: a refused value leaves the stored flag unchanged, and
            ' it is True by default.
            If (value And Not _blnDecimalAllowed) Then
                MessageBox.Show("You can't Set Padding To True", " User Control Text Box")
                value = False
            Else
                _blnPaddingForDecimalNeeded = value
            End If
        End Set
    End Property

    Private Sub uctlTextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        Try
            ' Backspace bypasses Validate; for any other key, Handled set to True drops the
            ' character before it reaches the box.
            If e.KeyChar = Convert.ToChar(Keys.Back) Then
                e.Handled = False
            Else
                e.Handled = (Not Me.Validate(Me, e))
                _blnKeyPress = True
            End If
        Catch ex As System.Exception
            e.Handled = True
            Throw ex
        End Try

    End Sub

    Private Sub uCtrlTextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        sender.SelectAll()
    End Sub

    Private Sub uCtrlTextBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter

    End Sub

    Private Sub uCtrlTextBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click

    End Sub

    Private Function Validate(ByVal sender As uCtrlTextBox, ByVal keypress As KeyPressEventArgs) As Boolean
        Try
            Dim strDecimalSeparator As String = NumberFormatInfo.CurrentInfo.NumberDecimalSeparator
            ' Accepts the culture's decimal separator when the text has none yet, any character
            ' Char.IsNumber accepts, or the negative sign with the caret at position 0. With '.'
            ' and text "3.5", a second '.' is refused, and "-12" can be typed but "1-2" cannot.
            ' DecimalAllowed and NegativeAllowed are not consulted here; CheckInput enforces them.
            ' If nothing matches, the function ends without Return and so yields False.
            If (((CStr(keypress.KeyChar) = strDecimalSeparator) And (sender.Text.IndexOfAny(strDecimalSeparator.ToCharArray) = -1)) Or (Char.IsNumber(keypress.KeyChar)) Or ((CStr(keypress.KeyChar) = NumberFormatInfo.CurrentInfo.NegativeSign) And (sender.SelectionStart = 0))) Then
                Return True
            End If
        Catch ex As System.Exception
            Throw ex
        End Try
    End Function

    Public Sub AttachDecimalSpaces()
        Try
            Dim intDecimalSize As Integer
            Dim strDecimalSeparator As String = NumberFormatInfo.CurrentInfo.NumberDecimalSeparator
            ' With DecimalSpaces 2 and the separator ".", "12" becomes "12.00", "12.5" becomes
            ' "12.50", "12.345" is cut to "12.34" without rounding, and empty text becomes ".00".
            ' With 0, "12.7" is cut to "12". A culture's "," works the same way.
            If (_intDecimalSpaces <> 0) Then

                If ((VB.InStr(VB.Trim(Me.Text), strDecimalSeparator)) = 0) Then

                    Me.Text = (Me.Text.PadRight(VB.Len(Me.Text) + 1, Convert.ToChar(strDecimalSeparator)))
                    Me.Text = (Me.Text.PadRight(_intDecimalSpaces + VB.Len(Me.Text), Convert.ToChar("0")))
                Else
                    ' InStr is 1-based, so this counts the characters after the separator: for
                    ' "12.345" the separator is at 3 and the length is 6, giving 3. With 2 spaces
                    ' the next PadRight gets a total below the length and leaves the text
                    ' unchanged.
                    intDecimalSize = VB.Len(Me.Text) - (VB.InStr(VB.Trim(Me.Text), strDecimalSeparator))
                    Me.Text = Me.Text.PadRight(VB.Len(Me.Text) + (_intDecimalSpaces - intDecimalSize), Convert.ToChar("0"))

                    If (intDecimalSize > _intDecimalSpaces) Then
                        ' Keeps the text up to and including the separator plus the first
                        ' DecimalSpaces digits after it, joining "12." and "34" from "12.345".
                        Me.Text = VB.Mid(Me.Text, 1, (VB.InStr(VB.Trim(Me.Text), strDecimalSeparator))) + VB.Mid(Me.Text, (VB.InStr(VB.Trim(Me.Text), strDecimalSeparator) + 1), _intDecimalSpaces)
                    End If
                End If
            ElseIf ((VB.InStr(VB.Trim(Me.Text), strDecimalSeparator)) <> 0) Then
                Me.Text = VB.Mid(Me.Text, 1, (VB.InStr(VB.Trim(Me.Text), strDecimalSeparator) - 1))

            End If
        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when every rule passes. Each failure shows the control's Tag above the
    ''' resource message, selects the text, refocuses the box and returns False, so later rules are
    ''' skipped. Padding rewrites Text before the negative and range checks, so the reformatted text
    ''' stays even when the value is then rejected.
    ''' </summary>
    Public Function CheckInput(ByVal sender As uCtrlTextBox) As Boolean
        Try
            Dim strDecimalSeparator As String = NumberFormatInfo.CurrentInfo.NumberDecimalSeparator
            If (_blnRequiredField) Then
                If (VB.Trim(sender.Text) = "") Then

                    Dim strErrorMsg As String
                    strErrorMsg = Me.Tag & vbCrLf & _objResourceNumericUsercontrol.GetString("uctlTextBox.Required")

                    MessageBox.Show(strErrorMsg, _objResourceNumericUsercontrol.GetString("uctlTextBox.Caption"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    Me.SelectAll()
                    Me.Focus()
                    Return False
                End If
            End If
            'Check for decimal existance
            If (Not _blnDecimalAllowed) Then
                If ((VB.InStr(VB.Trim(sender.Text), strDecimalSeparator)) <> 0) Then
                    Dim strErrorMsg As String
                    strErrorMsg = Me.Tag & vbCrLf & _objResourceNumericUsercontrol.GetString("uctlTextBox.Decimal")
                    MessageBox.Show(strErrorMsg, _objResourceNumericUsercontrol.GetString("uctlTextBox.Caption"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    Me.SelectAll()
                    Me.Focus()
                    Return False
                End If
            End If

            ' With the defaults (DecimalAllowed and padding True, DecimalSpaces 0), this step cuts
            ' any fraction, so "12.7" is checked and left as "12".
            If (_blnDecimalAllowed) Then
                If (_blnPaddingForDecimalNeeded) Then
                    AttachDecimalSpaces()
                End If
            End If

            If (Not _blnNegativeAllowed) Then
                ' Val reads only up to the first character it cannot parse and always treats '.'
                ' as the decimal point, so the culture's separator is turned into '.' first. Val
                ' of empty text is 0.
                If (VB.Val(VB.Trim(sender.Text).Replace(strDecimalSeparator, ".")) < 0) Then
                    Dim strErrorMsg As String
                    strErrorMsg = Me.Tag & vbCrLf & _objResourceNumericUsercontrol.GetString("uctlTextBox.Negative")
                    MessageBox.Show(strErrorMsg, _objResourceNumericUsercontrol.GetString("uctlTextBox.Caption"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    Me.SelectAll()
                    Me.Focus()
                    Return False
                End If
            End If
            ' The range is inclusive at both ends and reads Me.Text after any padding. With the
            ' default range 0 to 9999999, "-5" fails here even when negatives are allowed, while
            ' empty text reads as 0 and passes.
            If ((VB.Val(Me.Text.Replace(strDecimalSeparator, ".")) > _dblMaxValue) Or (VB.Val(Me.Text.Replace(strDecimalSeparator, ".")) < _dblMinValue)) Then
                Dim strErrorMsg As String
                strErrorMsg = Me.Tag & vbCrLf & _objResourceNumericUsercontrol.GetString("uctlTextBox.ValidRange")
                MessageBox.Show(strErrorMsg, _objResourceNumericUsercontrol.GetString("uctlTextBox.Caption"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                Me.SelectAll()
                Me.Focus()
                Return False
            End If
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ' Supress the preview Paste Operation , because its anendless loop. Bug No. 798
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        Try
            ' Returning True marks Ctrl+V as handled so the base TextBox never pastes it; every
            ' other key combination goes to normal processing.
            If keyData = (Keys.Control Or Keys.V) Then
                Return True
            Else
                Return MyBase.ProcessCmdKey(msg, keyData)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
