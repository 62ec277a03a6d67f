Option Explicit On
Option Infer Off
Imports System.Drawing.Color
Imports System.Drawing
Partial Public Class DataGridLabelColumn


#Region "Structures"


    ''' <summary>
    ''' All the information needed to specify the parameters of the 
    ''' DataGrid Labels.
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure LayoutInfo
        ''' <summary>
        ''' Only Extent is set. The colours default to Color.Empty, which the painting code treats
        ''' as unset.
        ''' </summary>
        Sub New(ByVal initialExtent As Integer)
            Extent = initialExtent
        End Sub

        Public Extent As Integer
        Public Background As Color
        Public Foreground As Color
        Public IsVisible As Boolean
        Public Spacing As Integer
        Public Margin As Integer
        Public IsActive As Boolean
    End Structure


    ''' <summary>
    ''' TextState holds the state of the label as it was when the edit began,
    ''' such as its Text.
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure TextState

        ''' <summary>
        ''' Creates a new structure for Callback reference
        ''' </summary>
        ''' <param name="labelText">The string text of the Label on Create</param>
        Public Sub New(ByVal labelText As String)
            ' Only Text is set, and it is the one field read back when an edit is aborted.
            Me.Text = labelText
        End Sub

        Public Text As String
        Public Background As Color
        Public Foreground As Color
        Public IsVisible As Boolean
        Public Spacing As Integer
        Public Indent As Integer
        Public IsActive As Boolean

    End Structure

#End Region

End Class
