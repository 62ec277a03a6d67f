' Declares part of the main form: its designer-held navigation buttons, tree view, splitter and
' menu items, plus the Dispose override that frees the form's component container before handing
' off to the base form's own cleanup.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' WithEvents lets handlers elsewhere in the partial class attach to these controls with
    ''' Handles clauses.
    ''' </summary>
    Friend WithEvents btnScript As Dranelix.XPButton
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents btnNavigateBtn As Dranelix.XPButton
    Friend WithEvents tvwData As System.Windows.Forms.TreeView
    Friend WithEvents MenuItemOracleView As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCreateView As System.Windows.Forms.MenuItem
    Friend WithEvents btnNavigateDn As Dranelix.XPButton
    Friend WithEvents mnuCreateTable As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeleteTable As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem37 As System.Windows.Forms.MenuItem
    Friend WithEvents btnNavigateUp As Dranelix.XPButton
    Friend WithEvents mnuDeleteView As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem40 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem39 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem43 As System.Windows.Forms.MenuItem
    Friend WithEvents btnNavigateTop As Dranelix.XPButton
    Friend WithEvents MenuItem44 As System.Windows.Forms.MenuItem


    'Required by the Windows Form Designer

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Disposing is False when called from finalization, so other managed objects are released
        ' only on an explicit Dispose.
        If disposing Then
            ' This guard skips the call when no component container was ever assigned.
            If Not (_components Is Nothing) Then
                _components.Dispose()
            End If
        End If
        ' The base call comes last, after the container is released.
        MyBase.Dispose(disposing)
    End Sub

#End Region

End Class
