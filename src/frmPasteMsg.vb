' Each of three buttons stores a choice code (1, 2 or 3) in Result and closes the form, for a
' caller to read once it has closed.
Option Strict Off
Option Explicit On

Public Class frmPasteMsg

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

	End Sub

	''' <summary>
	''' Stays 0 if the form closes another way, such as the title-bar close box.
	''' </summary>
	Public Result As Integer

	Private Sub Button1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button1.Click
		Result = 1
		Me.Close()
	End Sub

	Private Sub Button2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button2.Click
		Result = 2
		Me.Close()
	End Sub

	Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
		Result = 3
		Me.Close()
	End Sub

	Private Sub frmPasteMsg_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' Focuses Button1 on load, so pressing Space picks choice 1.
		Button1.Select()
	End Sub
End Class
