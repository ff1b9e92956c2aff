' Tests frmMain's web-service generation end to end, using a fresh temporary folder as the output
' path for each test. ChooseLibrary sets the form's private chosen-library field through
' reflection, and GenerateWebService is then called directly. Each test checks which files land in
' the folder and what the form shows afterwards.
Imports System.IO
Imports System.Reflection
Imports WSGenUI
Imports Xunit

Public Class FrmMainTests
	''' <summary>
	''' A GUID name gives each test its own empty folder, so file counts start at zero.
	''' </summary>
	Private Shared Function NewFolder() As String
		Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
		Directory.CreateDirectory(folder)
		Return folder
	End Function

	' Sets the chosen library as OpenFile does after the dialog's OK.
	Private Shared Sub ChooseLibrary(ByVal form As frmMain, ByVal fileName As String)
		' Reflection writes the private sFileName field, so renaming that field breaks these
		' tests.
		GetType(frmMain).GetField("sFileName", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(form, fileName)
	End Sub

	<Fact>
	Public Sub FormOpensWithBothToolbarImages()
		Using form As New frmMain()
			Assert.Equal(2, form.ImageList1.Images.Count)
		End Using
	End Sub

	<Fact>
	Public Sub GenerateWebServiceWritesBothFilesPerExportedType()
		' The test assembly itself serves as the library, so its exported types, such as Calc, set
		' the expected output.
		Dim library As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "WSGenUI.Tests.dll")
		Dim folder As String = NewFolder()
		Using form As New frmMain()
			ChooseLibrary(form, library)
			form.txtOutputPath.Text = folder
			form.GenerateWebService()

			Dim types As Type() = Assembly.LoadFrom(library).GetExportedTypes()
			' Each exported type yields exactly two files, Name.asmx and Name.asmx.vb, so three
			' types mean six files.
			Assert.Equal(2 * types.Length, Directory.GetFiles(folder).Length)
			For Each t As Type In types
				Assert.Contains(t.Name & vbCrLf, form.txtWSGenerated.Text)
				Assert.Equal(GenRoutines.GenerateWSHeader(t.Name), File.ReadAllText(Path.Combine(folder, t.Name & ".asmx")))
				Assert.Contains("Public Class " & t.Name, File.ReadAllText(Path.Combine(folder, t.Name & ".asmx.vb")))
			Next
		End Using
	End Sub

	<Fact>
	Public Sub GenerateWebServiceWithoutALibraryWritesNothing()
		Dim folder As String = NewFolder()
		Using form As New frmMain()
			form.txtOutputPath.Text = folder
			form.GenerateWebService()
			' With no library chosen, nothing is written to the folder.
			Assert.Empty(Directory.GetFiles(folder))

			Dim notALibrary As String = Path.Combine(folder, "notes.dll")
			File.WriteAllText(notALibrary, "not a library")
			' A .dll holding plain text cannot load as an assembly, so generation goes down its
			' error path.
			ChooseLibrary(form, notALibrary)
			form.GenerateWebService()
			' The status bar message begins with the file path, and the folder still holds only
			' the text file.
			Assert.StartsWith("File " & notALibrary & "error occurred. ", form.StatusBar1.Text)
			Assert.Equal({notALibrary}, Directory.GetFiles(folder))
		End Using
	End Sub
End Class
