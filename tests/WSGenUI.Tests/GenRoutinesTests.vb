' Checks the GenRoutines text builders: the .asmx header directive, the code-behind wrapper built
' from a type's own methods, and the CheckName filter. Calc is the sample library type, and its
' wrapper is matched piece by piece against exact tab, space and line-break layout.
Imports WSGenUI
Imports Xunit

' A library type for GenerateWSCode and GenerateWebService: a Sub, a Function of two parameters
' and an Object method that it declares itself.
Public Class Calc
	Public Sub Reset()
	End Sub

	Public Function Add(ByVal a As Integer, ByVal b As Integer) As Integer
		Return a + b
	End Function

	''' <summary>
	''' Overriding ToString makes it a method Calc declares itself, so the wrapper test shows that
	''' generation still leaves it out.
	''' </summary>
	Public Overrides Function ToString() As String
		Return "Calc"
	End Function
End Class

Public Class GenRoutinesTests
	<Fact>
	Public Sub GenerateWSHeaderNamesTheCodeBehindAndClass()
		Assert.Equal("<%@ WebService Language=""vb""  Codebehind=""Circle.asmx.vb"" Class=""Circle"" %>", GenRoutines.GenerateWSHeader("Circle"))
		' An empty class name gives an empty header, not a directive with blank names.
		Assert.Equal("", GenRoutines.GenerateWSHeader(""))
	End Sub

	<Fact>
	Public Sub GenerateWSCodeWrapsEachDeclaredMethod()
		Dim code As String = GenRoutines.GenerateWSCode(GetType(Calc))

		Assert.Contains("Public Class Calc" & vbCrLf, code)
		Assert.Contains("Private oCalc as New WSGenUI.Tests.Calc()", code)
		Assert.Contains("Public Sub Reset()" & vbCrLf, code)
		Assert.Contains(vbTab & vbTab & "oCalc.Reset()" & vbCrLf, code)
		' Parameters use full CLR type names and are joined by " _ " line continuations, with a
		' tab before each comma.
		Assert.Contains("Public Function Add(a  as System.Int32 _ " & vbCrLf & vbTab & ",b  as System.Int32) as System.Int32" & vbCrLf, code)
		Assert.Contains("Dim localReturn as System.Int32" & vbCrLf, code)
		' The wrapper calls the private oCalc instance, passing its parameters in their declared
		' order.
		Assert.Contains(vbTab & vbTab & "localReturn = oCalc.Add(a,b)" & vbCrLf, code)
		Assert.Contains(vbTab & "Return localReturn" & vbCrLf, code)
		Assert.DoesNotContain("ToString", code)
		Assert.EndsWith("End Class" & vbCrLf, code)
	End Sub

	<Theory>
	<InlineData("GetHashCode", False)>
	<InlineData("ToString", False)>
	<InlineData("Equals", False)>
	<InlineData("GetType", False)>
	<InlineData("Add", True)>
	Public Sub CheckNameDropsTheObjectMethods(ByVal name As String, ByVal expected As Boolean)
		' Object's four method names are rejected, and any other name, such as Add, passes.
		Assert.Equal(expected, GenRoutines.CheckName(name))
	End Sub
End Class
