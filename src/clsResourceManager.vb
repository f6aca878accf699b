Imports System.Resources
Imports DataAccessLayer
Imports System.Windows.Forms
Imports System.Windows.Forms.Control
''' <summary>
''' Sets tooltips from resource keys of the form "ToolTip.&lt;form name&gt;.&lt;control name&gt;".
''' _ResourceManager, _FormName and _ToolTip must be set before SetLanguage.
''' </summary>
Public Class clsResourceManager
    Public _ResourceManager As System.Resources.ResourceManager
    Private mToolTip As ToolTip
    Public _FormName As String
    Public Property _ToolTip() As ToolTip
        Get
            Return mToolTip
        End Get
        Set(ByVal Value As ToolTip)
            mToolTip = Value
            ' Forces balloon style on every assigned ToolTip. Assigning Nothing throws here.
            mToolTip.IsBalloon = True
        End Set
    End Property
    Public Sub SetLanguage(ByVal C As Control)
        Try
            ' Only these five control types get a tooltip, but every control's children are still
            ' visited.
            If TypeOf (C) Is Button Then
                SetToolTipText(C, _ResourceManager.GetString("ToolTip." & _FormName & "." & C.Name))

            ElseIf TypeOf (C) Is TextBox Then
                SetToolTipText(C, _ResourceManager.GetString("ToolTip." & _FormName & "." & C.Name))

            ElseIf TypeOf (C) Is ComboBox Then
                SetToolTipText(C, _ResourceManager.GetString("ToolTip." & _FormName & "." & C.Name))

            ElseIf TypeOf (C) Is CheckBox Then
                SetToolTipText(C, _ResourceManager.GetString("ToolTip." & _FormName & "." & C.Name))

            ElseIf TypeOf (C) Is RadioButton Then
                SetToolTipText(C, _ResourceManager.GetString("ToolTip." & _FormName & "." & C.Name))
            End If
            For Each CCNT As Control In C.Controls
                SetLanguage(CCNT)
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' A missing resource gives Nothing, which fails at Split. The error is swallowed and the
    ''' control keeps its old tooltip.
    ''' </summary>
    Public Sub SetToolTipText(ByVal C As Control, ByVal StrText As String)
        Try
            Dim FirstString, SecondString, ToolTipText As String
            FirstString = String.Empty
            SecondString = String.Empty

            ToolTipText = StrText

            Dim strArray() As String = ToolTipText.Split(" ")
            'If the ToolTip has more than 6 words
            If strArray.Length > 6 Then
                Dim i, j As Integer
                ' Integer conversion rounds halves to even. With 9 words, i = 4, so words 0 to 4
                ' form the first line and words 5 to 8 the second.
                i = strArray.Length / 2
                'Loops up to second half of the string , first line of the tool tip will have this
                For j = 0 To i
                    FirstString = FirstString + " " + strArray.GetValue(j).ToString
                Next
                'Loops from start of second half of the string till the end
                For x As Integer = i + 1 To strArray.Length - 1
                    SecondString = SecondString + " " + strArray.GetValue(x).ToString
                Next
                If Not String.IsNullOrEmpty(FirstString.Trim) Then
                    'If the length of the second string is greater than 25 then the two strings will be joined with a new line
                    'this will give a new line char for the tool tip
                    If SecondString.Length > 25 Then
                        _ToolTip.SetToolTip(C, FirstString + ControlChars.NewLine + SecondString)
                    Else
                        _ToolTip.SetToolTip(C, FirstString + SecondString)
                    End If
                End If
            Else
                _ToolTip.SetToolTip(C, StrText)
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
