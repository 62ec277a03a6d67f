''' <summary>
''' Every message numbered 257 (WM_KEYUP) is dropped here, so neither this control nor classes built
''' on it receive key-up.
''' </summary>
Public Class RSCombo
    Inherits System.Windows.Forms.ComboBox

#Region " WndProc Override"

    'Override Wndproc
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        'this code overrides the WndProc function and traps the key up message
        '(257) so it never reaches the combobox.

        If m.Msg <> 257 Then
            'If the message isn't a key up,
            'send message as normal to combobox

            MyBase.WndProc(m)

            'Else, don't let the trapped key up propogate
        End If

    End Sub
#End Region

End Class
