' Find-and-replace dialog whose state lives in shared variables: last terms, the histories HsFind
' and HsReplace, the option flags, the window position and Lastsearch. Load rebuilds both
' drop-downs and restores that state, then shrinks to a find-only layout when the caption is
' "Find". Each action button records the search kind, files the previous term into history, stores
' the new terms and position, and closes only when the find text is non-empty. Histories are
' newest-first strings in which every entry ends with the three-character separator " ^" &
' Chr(28).
Option Strict Off

Public Class frmFind

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Read by the caller after the form closes; True only when a non-empty find text was
    ''' submitted.
    ''' </summary>
    Public Result As Boolean

    ''' <summary>
    ''' Supplies the image shown on btnReplace while the form is in find-only mode.
    ''' </summary>
    Dim oImaging As New ImagingVariables

    Private Sub frmFind_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            FillFindHistory("")
            FillReplaceHistory("")

            ' Restoring these raises the checkbox handlers, which write back the same values.
            cbxFind.Text = Lastfind
            cbxReplace.Text = Lastreplace
            chbMatch.Checked = rMatchCapital
            chbUp.Checked = rSearchUp
            Me.Top = WinRectTop
            Me.Left = WinRectLeft
            If Me.Text = "Find" Then
                ' Caption height plus two 3D borders turns a client-area bottom into a window
                ' height, leaving 7 pixels below the last visible button.
                Me.Height = btnReplaceAll.Top + btnReplaceAll.Height + 7 + SystemInformation.CaptionHeight + SystemInformation.Border3DSize.Height * 2
                Label2.Visible = False
                cbxReplace.Visible = False
                ' In find-only mode btnReplace is an image button that expands the form instead of
                ' replacing.
                btnReplace.Image = oImaging.StringImage(oImaging.ReplGif)
                btnReplaceAll.Visible = False
                btnClose.Top = btnReplace.Top + btnReplace.Height + 7
            Else
                Me.Height = btnClose.Top + btnClose.Height + 7 + SystemInformation.CaptionHeight + SystemInformation.Border3DSize.Height * 2
            End If
        Catch ex As Exception

        End Try


    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplace.Click
        Try
            ' The first click only switches to replace mode and returns. Closing needs a second
            ' click.
            If Me.Text = "Find" Then
                Me.Text = "Replace"
                Me.Height = btnClose.Top + (btnClose.Height + 7) * 2 + SystemInformation.CaptionHeight + SystemInformation.Border3DSize.Height * 2
                Label2.Visible = True
                btnReplace.Image = Nothing
                cbxReplace.Visible = True
                btnReplaceAll.Visible = True
                btnReplaceAll.Top = btnReplace.Top + btnReplace.Height + 7
                btnClose.Top = btnReplace.Top + (btnReplace.Height + 7) * 2

                Exit Sub
            End If

            ' History gets the previous term, not the new one, and only when the text changed.
            ' Historydoneuzmia is reset so the changed term is treated as new.
            Lastsearch = Historysearch.uzmia
            If Lastfind <> cbxFind.Text Then
                FillFindHistory(Lastfind)
                Historydoneuzmia = False
            End If
            Lastfind = cbxFind.Text
            If Lastreplace <> cbxReplace.Text Then FillReplaceHistory(Lastreplace)
            Lastreplace = cbxReplace.Text

            ' The position is saved so the next instance opens at the same place.
            WinRectTop = Me.Top
            WinRectLeft = Me.Left
            Result = False
            If Lastfind <> String.Empty Then
                Result = True
                Me.Close()
            End If
            ' Set whether or not the form closed.
            HideCursorOn = True
        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnReplaceAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplaceAll.Click
        Try
            ' Same flow as btnReplace_Click, but without the mode switch and with the replace-all
            ' search kind.
            Lastsearch = Historysearch.replace
            If Lastfind <> cbxFind.Text Then
                FillFindHistory(Lastfind)
                Historydoneuzmia = False
            End If
            Lastfind = cbxFind.Text
            If Lastreplace <> cbxReplace.Text Then FillReplaceHistory(Lastreplace)
            Lastreplace = cbxReplace.Text
            WinRectTop = Me.Top
            WinRectLeft = Me.Left
            Result = False
            If Lastfind <> String.Empty Then
                Result = True
                Me.Close()
            End If
            HideCursorOn = True
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Leaves the replace text and its history untouched.
    ''' </summary>
    Public Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        Try

            Lastsearch = Historysearch.find
            If Lastfind <> cbxFind.Text Then
                FillFindHistory(Lastfind)
                Historydoneuzmia = False
            End If
            Lastfind = cbxFind.Text
            WinRectTop = Me.Top
            WinRectLeft = Me.Left
            Result = False
            If Lastfind <> String.Empty Then
                Result = True
                Me.Close()
            End If
            HideCursorOn = True
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Enter submits the find and Escape closes, whichever control has focus in the drop-down.
    ''' </summary>
    Private Sub cbxFind_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbxFind.KeyDown
        Try
            If e.KeyCode = Keys.Enter Then
                btnFind.PerformClick()
            End If
            If e.KeyCode = Keys.Escape Then
                btnClose.PerformClick()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cbxReplace_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbxReplace.KeyDown
        Try
            If e.KeyCode = Keys.Enter Then
                btnReplace.PerformClick()
            End If
            If e.KeyCode = Keys.Escape Then
                btnClose.PerformClick()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub chbMatch_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chbMatch.CheckStateChanged
        ' Written at once, so the option persists even when the dialog is closed without
        ' searching.
        rMatchCapital = chbMatch.Checked
    End Sub

    Private Sub chbUp_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chbUp.CheckStateChanged
        rSearchUp = chbUp.Checked
    End Sub

    ''' <summary>
    ''' Returns Nothing and is called only for its side effects on HsFind and cbxFind. An empty
    ''' NewEntry just rebuilds the list.
    ''' </summary>
    Private Function FillFindHistory(Optional ByVal NewEntry As String = "") As Object
        Try
            Dim FoundEntry As Boolean = False
            Dim nIndex As Integer
            Dim startEnter As Integer

            If NewEntry <> String.Empty Then
                ' Both sides are wrapped in separators so only whole entries match. For example
                ' "ab" is not found inside "xab" & sep.
                FoundEntry = InStr(" ^" & Chr(28) & HsFind, " ^" & Chr(28) & NewEntry & " ^" & Chr(28)) > 0
                If Not FoundEntry Then
                    HsFind = NewEntry & " ^" & Chr(28) & HsFind
                    startEnter = 1
                    nIndex = 1
                    Do
                        ' Each pass finds the next separator and counts it. When the count passes
                        ' 15, the string is cut just after the separator last found, which drops
                        ' the older entries.
                        startEnter = InStr(startEnter + 3, HsFind, " ^" & Chr(28))
                        nIndex += 1
                        If startEnter = 0 Or nIndex > 15 Then Exit Do
                    Loop
                    If startEnter > 0 And nIndex = 16 Then
                        HsFind = Mid(HsFind, 1, startEnter + 3)
                    End If
                End If
            End If

            cbxFind.Items.Clear()
            cbxFind.BeginUpdate()
            Dim startFrom As Integer
            ' -2 makes the first startFrom 1. After that, each start is 3 past the previous
            ' separator.
            startEnter = -2
            Do
                startFrom = startEnter + 3
                startEnter = InStr(startFrom, HsFind, " ^" & Chr(28))
                If startEnter = 0 Then Exit Do
                ' For "a" & sep & "bc" & sep this adds "a" and then "bc". Text after the last
                ' separator is not listed.
                cbxFind.Items.Add(Mid(HsFind, startFrom, startEnter - startFrom))
            Loop
            cbxFind.EndUpdate()
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Mirrors FillFindHistory for HsReplace and cbxReplace.
    ''' </summary>
    Private Function FillReplaceHistory(Optional ByVal NewEntry As String = "") As Object
        Try
            Dim FoundEntry As Boolean = False
            Dim nIndex As Integer
            Dim startEnter As Integer

            If NewEntry <> String.Empty Then
                ' Whole-entry duplicate check, with the same separator wrapping as in
                ' FillFindHistory.
                FoundEntry = InStr(" ^" & Chr(28) & HsReplace, " ^" & Chr(28) & NewEntry & " ^" & Chr(28)) > 0
                If Not FoundEntry Then
                    HsReplace = NewEntry & " ^" & Chr(28) & HsReplace
                    startEnter = 1
                    nIndex = 1
                    Do
                        startEnter = InStr(startEnter + 3, HsReplace, " ^" & Chr(28))
                        nIndex += 1
                        If startEnter = 0 Or nIndex > 15 Then Exit Do
                    Loop
                    If startEnter > 0 And nIndex = 16 Then
                        HsReplace = Mid(HsReplace, 1, startEnter + 3)
                    End If
                End If
            End If

            cbxReplace.Items.Clear()
            cbxReplace.BeginUpdate()
            Dim startFrom As Integer
            ' Starting at -2 makes the first entry start at position 1.
            startEnter = -2
            Do
                startFrom = startEnter + 3
                startEnter = InStr(startFrom, HsReplace, " ^" & Chr(28))
                If startEnter = 0 Then Exit Do
                cbxReplace.Items.Add(Mid(HsReplace, startFrom, startEnter - startFrom))
            Loop
            cbxReplace.EndUpdate()
        Catch ex As Exception

        End Try
    End Function

End Class
