''' <summary>
''' Dialog for building a numeric filter from one or two comparisons, each an operator and a value,
''' stored in the public Xpresn string as "op^|^value", optionally followed by "^and^op^|^value". A
''' caller can set Xpresn before the form loads to prefill the fields. Filter rewrites Xpresn and
''' closes, Close leaves it unchanged, and Clear only empties the fields.
''' </summary>
Public Class frmFilterNumeric

    Public Xpresn As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub frmFilterNumeric_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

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


        ' Example: "<=^|^10^and^!=^|^3" gives the first pair "<=" and "10" from the text before
        ' "^and^".
        If Xpresn <> "" Then
            Dim stemp As String
            If InStr(Xpresn, "^and^") > 0 Then
                stemp = Mid(Xpresn, 1, InStr(Xpresn, "^and^") - 1)
            Else
                stemp = Xpresn
            End If

            ComboBox1.Text = Mid(stemp, 1, InStr(stemp, "^|^") - 1)
            TextBox1.Text = Mid(stemp, InStr(stemp, "^|^") + 3)

            If InStr(Xpresn, "^and^") > 0 Then
                ' Adding 5 skips the five-character "^and^", leaving "!=^|^3" for the second pair.
                stemp = Mid(Xpresn, (InStr(Xpresn, "^and^") + 5))
                ComboBox2.Text = Mid(stemp, 1, InStr(stemp, "^|^") - 1)
                TextBox2.Text = Mid(stemp, InStr(stemp, "^|^") + 3)
            End If

        End If

    End Sub

    ''' <summary>
    ''' One handler serves all three buttons and picks the action by the sender's Name.
    ''' </summary>
    Private Sub myclickhandler(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click, btnClear.Click, btnFilter.Click
        Try
            Dim btn As XPButton = CType(sender, XPButton)
            Select Case btn.Name
                Case "btnClose"
                    Me.Close()
                Case "btnClear"
                    Me.ComboBox1.Text = ""
                    Me.TextBox1.Text = ""
                    Me.ComboBox2.Text = ""
                    Me.TextBox2.Text = ""
                Case "btnFilter"
                    Xpresn = ""
                    ' The second pair is saved only after a complete first pair. An incomplete
                    ' pair is dropped, and an incomplete first pair leaves Xpresn empty.
                    If Me.ComboBox1.Text <> "" AndAlso Me.TextBox1.Text <> "" Then
                        Xpresn = Me.ComboBox1.Text & "^|^" & Me.TextBox1.Text
                        If Me.ComboBox2.Text <> "" AndAlso Me.TextBox2.Text <> "" Then Xpresn = Xpresn & "^and^" & Me.ComboBox2.Text & "^|^" & Me.TextBox2.Text
                    End If
                    Me.Close()
            End Select
        Catch ex As Exception

        End Try
    End Sub
End Class
