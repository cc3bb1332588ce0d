' Centres the splash on its screen at the image's size, places the version label relative to the
' image, shows major.minor, then runs Main from Load.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Friend Class FormSplash
	Inherits System.Windows.Forms.Form

	Private Sub FormSplash_Load(sender As Object, e As EventArgs) Handles MyBase.Load

		SetBounds((System.Windows.Forms.Screen.GetBounds(Me).Width - imgSplash.Width) / 2, (System.Windows.Forms.Screen.GetBounds(Me).Height - imgSplash.Height) / 2, imgSplash.Width, imgSplash.Height)
		' Width and height of 0 are ignored because only Location is applied; a 600-wide image
		' puts the label at x=48.
		lblVersion.SetBounds(imgSplash.Width * 0.08, imgSplash.Height * 0.2986666666666667, 0, 0, BoundsSpecified.Location)
		lblVersion.Text = "Version " & My.Application.Info.Version.Major.ToString & "." & My.Application.Info.Version.Minor.ToString

		Main()

	End Sub
End Class
