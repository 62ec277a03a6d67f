Option Explicit On
Option Infer Off

Imports Dranelix.RSLabel


''' <summary>
''' Provides the ability to bind RSLabel Objects to cells in a DataGrid
''' </summary>
''' <remarks></remarks>
Partial Public Class DataGridLabelColumn
    'This class links the Events of the RSLabel with those of the DataGridLabelColumn

#Region "Fields"

    ''' <summary>
    ''' The state of the label when the edit began
    ''' </summary>
    ''' <remarks></remarks>
    Private EditStartState As TextState

    Private _prev As String
    ''' <summary>
    ''' Set by Edit and cleared by EndEditing. Commit ends an edit only when this is True.
    ''' </summary>
    Private IsEditing As Boolean
    Private _caption As String
    Private _factor As Double


#End Region

#Region "Properties"

    Public Property BackColor() As Color
        Get
            Return _BackColor
        End Get
        Set(ByVal value As Color)
            ' No repaint is triggered, so the colour shows at the next paint. Color.Empty restores
            ' the table style's colours.
            _BackColor = value
        End Set
    End Property

    Public Property ForeColor() As Color
        Get
            Return _ForeColor
        End Get
        Set(ByVal value As Color)
            _ForeColor = value
        End Set
    End Property

#End Region


End Class
