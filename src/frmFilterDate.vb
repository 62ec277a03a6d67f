''' <summary>
''' Dialog that edits a filter of up to two comparisons (an operator and a value) held as one
''' encoded string in Xpresn. On load it splits Xpresn to prefill the combos and text boxes. Filter
''' rebuilds Xpresn from the controls and closes. Close leaves Xpresn unchanged, and Clear only
''' empties the controls, so a caller reads Xpresn after the form closes.
''' </summary>
Public Class frmFilterDate
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region


    ''' <summary>
    ''' Encoded filter, e.g. "&gt;=^|^'5'^and^&lt;^|^'9'": each clause is operator, "^|^", then the
    ''' quoted value.
    ''' </summary>
    Public Xpresn As String


    Private Sub frmFilterDate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strRem As String

        ComboBox1.Items.Add("=")
        ComboBox1.Items.Add("<")
        ComboBox1.Items.Add("<=")
        ComboBox1.Items.Add(">")
        ComboBox1.Items.Add(">=")
        ComboBox1.Items.Add("!=")

        ComboBox2.Items.Add("=")
        ComboBox2.Items.Add("<")
        ComboBox2.Items.Add("<=")
        ComboBox2.Items.Add(">")
        ComboBox2.Items.Add(">=")
        ComboBox2.Items.Add("!=")

        If Xpresn <> "" Then
            If InStr(Xpresn, "^and^") > 0 Then
                strRem = Mid(Xpresn, 1, InStr(Xpresn, "^and^") - 1)
            Else
                strRem = Xpresn
            End If
            ' For ">=^|^'5'" the operator is ">=" (text before "^|^") and the value is "5" (text
            ' after the three-character separator, with quotes removed).
            ComboBox1.Text = Mid(strRem, 1, InStr(strRem, "^|^") - 1)
            TextBox1.Text = Replace(Mid(strRem, InStr(strRem, "^|^") + 3), "'", "")
            If InStr(Xpresn, "^and^") > 0 Then
                ' The +5 skips the five-character "^and^", leaving the second clause.
                strRem = Mid(Xpresn, InStr(Xpresn, "^and^") + 5)

                ComboBox2.Text = Mid(strRem, 1, InStr(strRem, "^|^") - 1)
                TextBox2.Text = Replace(Mid(strRem, InStr(strRem, "^|^") + 3), "'", "")

            End If
        End If

    End Sub


    Private Sub Process(ByVal sender As Object, ByVal e As EventArgs) _
    Handles btnFilter.Click, btnClear.Click, btnClose.Click
        Dim Button As XPButton
        Try
            Button = CType(sender, XPButton)
            With Button
                ' One handler serves all three buttons, which are told apart by Name.
                Select Case .Name
                    Case "btnClose"
                        Me.Close()
                    Case "btnClear"
                        ComboBox1.Text = ""
                        TextBox1.Text = ""
                        ComboBox2.Text = ""
                        TextBox2.Text = ""
                    Case "btnFilter"
                        ' A second clause is added only when the first is complete, so an
                        ' incomplete first clause gives an empty Xpresn.
                        Xpresn = ""
                        If ComboBox1.Text <> "" AndAlso TextBox1.Text <> "" Then
                            Xpresn = ComboBox1.Text & "^|^" & "'" & TextBox1.Text & "'"
                            If ComboBox2.Text <> "" AndAlso TextBox2.Text <> "" Then
                                Xpresn = Xpresn & "^and^" & ComboBox2.Text & "^|^" & "'" & TextBox2.Text & "'"
                            End If
                        End If
                        Me.Close()
                End Select
            End With
        Catch ex As Exception
        End Try
    End Sub

End Class
