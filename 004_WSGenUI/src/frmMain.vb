Option Explicit On
Option Strict On

Imports System
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports System.ComponentModel

Partial Public Class frmMain
	Inherits System.Windows.Forms.Form

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

	'Start of application
	'
	<STAThread()> Public Shared Sub Main()
		Application.Run(New frmMain())
	End Sub


	Private sFileName As String	'Holds the Name of the File to Open
	Private bLoading As Boolean

	Private sFileProcessedIndicator As String
	''' <summary>
	''' The toolbar buttons are told apart by their position, not by reference: index 0 is the first
	''' button added in the designer (open), and index 1 is the second (generate), so reordering the
	''' toolbar's AddRange changes which action runs.
	''' </summary>
	Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
		Select Case ToolBar1.Buttons.IndexOf(e.Button)
			Case 0 ' Open File button pushed
				OpenFile()
			Case 1
				GenerateWebService()
		End Select
	End Sub

	''' <summary>
	''' Only an OK result replaces sFileName and clears the listing, so cancelling keeps the
	''' previously chosen library ready for generation.
	''' </summary>
	Sub OpenFile()
		OpenFileDialog1.Filter = "DLLs|*.dll"
		If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
			sFileName = OpenFileDialog1.FileName
			lblFileName.Text = sFileName
			txtWSGenerated.ResetText()
		Else
			Exit Sub
		End If
	End Sub
	''' <summary>
	''' Loads the chosen library, then for each exported type lists its name and writes a header
	''' file and a code-behind file. The first exception stops the loop and is shown in the status
	''' bar, while files already written stay on disk.
	''' </summary>
	Sub GenerateWebService()
		' reset the status bar
		StatusBar1.Text = ""
		' No library has been chosen yet, so there is nothing to load.
		If sFileName = "" Then
			Exit Sub
		End If
		Dim CurrentAssembly As Assembly
		Dim myTypes As Type()
		Try
			CurrentAssembly = Reflection.Assembly.LoadFrom(sFileName)
			myTypes = CurrentAssembly.GetExportedTypes()

			Dim AType As Type
			For Each AType In myTypes
				If AType Is Nothing Then ' check if we were able to get the type.
					MsgBox("Type was not found -- exiting")
					Exit Sub
				End If
				' Fill the textbox with the names of the exported types
				txtWSGenerated.Text &= AType.Name & vbCrLf

				' The two files share the type's short name, so for type Circle, Circle.asmx names
				' Circle.asmx.vb as its code-behind and Circle as its class.
				WriteFile(AType.Name & ".asmx", GenRoutines.GenerateWSHeader(AType.Name))
				WriteFile(AType.Name & ".asmx.vb", GenRoutines.GenerateWSCode(AType))
			Next ' Loop through each exported type
		Catch e As Exception
			StatusBar1.Text = "File " & sFileName & "error occurred. " & e.Message
		Finally
			CurrentAssembly = Nothing
		End Try ' exception
	End Sub



	Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

	End Sub

	''' <summary>
	''' Joins the repository path and the file name with a backslash. Answering No skips only this
	''' file, and the caller goes on with the next one.
	''' </summary>
	Sub WriteFile(ByVal FileName As String, ByVal OutputToWrite As String)
		Dim OutputFileName As String = txtOutputPath.Text & "\" & FileName
		If File.Exists(OutputFileName) Then
			If MsgBox("File already exists " & FileName & vbCrLf & "Overwrite?", _
			MsgBoxStyle.YesNo) = MsgBoxResult.No Then
				Exit Sub
			End If
		End If
		' CreateText truncates an existing file, so reaching this line after a Yes replaces its
		' whole content.
		Dim objWriter As StreamWriter = File.CreateText(OutputFileName)

		objWriter.Write(OutputToWrite)
		objWriter.Close()

	End Sub


End Class
