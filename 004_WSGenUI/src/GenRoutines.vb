Option Explicit On 
Option Strict On
Imports System.Reflection

Module GenRoutines
   Private Const localURI As String = "http://mycouri.org/"
	''' <summary>
	''' Builds the single directive line of the service entry file. An empty name gives an empty
	''' string, which is still written out. For Circle the result is &lt;%@ WebService Language="vb"
	''' Codebehind="Circle.asmx.vb" Class="Circle" %&gt;.
	''' </summary>
	Function GenerateWSHeader(ByVal Name As String) As String
		If Name = "" Then
			Return ""
		End If
		' Generate the Header
		Dim sb As String
		sb = "<%@ WebService Language=""vb"" "
		sb &= String.Concat(" Codebehind=""", Name, _
		".asmx.vb"" Class=""", Name, """ %>")
		Return sb
	End Function

	''' <summary>
	''' Builds the source text of a class with the same short name as t that inherits WebService. It
	''' holds one private instance named "o" plus the type name, created with a parameterless New,
	''' and it adds one WebMethod per public instance method that t declares itself and that
	''' CheckName accepts.
	''' </summary>
	Function GenerateWSCode(ByVal t As Type) As String
		' This procedure receives the type of the object.
		' It will Generate The public methods

		Dim returnstring As String
		returnstring = "Imports System.Web.Services" & vbCrLf
		returnstring &= "<WebService(Namespace:=""" & localURI & """)> _" & vbCrLf
		returnstring &= String.Concat("Public Class ", t.Name, vbCrLf)

		returnstring &= String.Concat(vbTab, "Inherits System.Web.Services.WebService", vbCrLf & vbCrLf)

		Dim sObjectName As String
		sObjectName = "o" & t.Name
		Dim sFullObjectName As String
		sFullObjectName = t.AssemblyQualifiedName
		Dim iPos As Integer
		' The assembly-qualified name is cut at its first comma to keep only the namespace and
		' type, so "Shapes.Circle, Shapes" becomes "Shapes.Circle".
		iPos = InStr(sFullObjectName, ",")
		sFullObjectName = Left(sFullObjectName, iPos - 1)

		returnstring &= String.Concat(vbTab, "Private " & sObjectName & " as New " & sFullObjectName, "()" & vbCrLf)
		returnstring &= "'Generate Constructor " & vbCrLf
		returnstring &= "Public Sub New()" & vbCrLf
		returnstring &= "End Sub" & vbCrLf
		returnstring &= vbCrLf
		Dim sParameterList As String
		Dim meth As MethodInfo
		Dim param As ParameterInfo
		Dim first As Boolean
		Dim sInvokeScript As String
		Dim ReturningValue As Boolean

		' DeclaredOnly drops inherited methods. Property accessors declared on t, such as get_ and
		' set_ methods, are public instance methods too, so they are included.
		For Each meth In t.GetMethods(BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly Or BindingFlags.FlattenHierarchy)
			ReturningValue = True
			If CheckName(meth.Name) Then
				' first becomes True once a parameter has been written, so every later parameter
				' gets a leading comma.
				first = False
				sInvokeScript = ""
				' The return type's full name decides between a Sub wrapper and a Function wrapper
				' that stores the call's result in localReturn.
				If meth.ReturnType.ToString = "System.Void" Then
					ReturningValue = False
				End If
				returnstring &= String.Concat("<WebMethod()> _", vbCrLf)
				If ReturningValue = False Then
					returnstring &= String.Concat("Public Sub ", meth.Name, "(")
				Else
					returnstring &= String.Concat("Public Function ", meth.Name, "(")
					sInvokeScript = "Dim localReturn as " & meth.ReturnType.ToString() & vbCrLf
				End If
				sInvokeScript &= String.Concat(vbTab, "try", vbCrLf)
				If ReturningValue = False Then
					sInvokeScript &= String.Concat(vbTab & vbTab, sObjectName, ".", meth.Name)
				Else
					sInvokeScript &= String.Concat(vbTab & vbTab, "localReturn = ", sObjectName, ".", meth.Name)
				End If

				sInvokeScript &= "("
				sParameterList = ""
				' Each parameter goes both into the signature and into the forwarded call. For
				' Add(a, b) of Int32 the signature gets "a  as System.Int32 _", then a new line
				' with ",b  as System.Int32", and the call becomes oCalc.Add(a,b).
				For Each param In meth.GetParameters()
					sParameterList = ""
					If first Then
						sParameterList = sParameterList & " _ " & vbCrLf & vbTab & ","
					End If

					sParameterList = String.Concat(sParameterList, param.Name, "  as ")

					sParameterList = String.Concat(sParameterList, param.ParameterType.ToString())

					If first Then
						sInvokeScript &= ","
					End If
					sInvokeScript &= param.Name
					If sParameterList <> "" Then
						first = True
						returnstring &= sParameterList
					End If
				Next
				If ReturningValue = False Then
					returnstring &= String.Concat(")", vbCrLf)
				Else
					returnstring &= String.Concat(") as ", meth.ReturnType.ToString(), vbCrLf)
				End If
				sInvokeScript &= ")" & vbCrLf

				sInvokeScript &= String.Concat(vbTab, "Catch Exc as Exception", vbCrLf)
				' Any exception from the wrapped call is replaced by a new Exception with the
				' message "Error in " and Exc as its inner exception.
				sInvokeScript &= String.Concat(vbTab, vbTab, "Throw New Exception(""Error in "", Exc)", vbCrLf)
				sInvokeScript &= String.Concat(vbTab, "End Try") & vbCrLf & vbCrLf
				If ReturningValue = True Then
					' The return sits after End Try, so it runs only when the call did not throw.
					sInvokeScript &= String.Concat(vbTab, "Return localReturn") & vbCrLf
				End If
				returnstring &= String.Concat(sInvokeScript, vbCrLf)
				If ReturningValue = False Then
					returnstring &= "End Sub" & vbCrLf & vbCrLf
				Else
					returnstring &= "End Function" & vbCrLf & vbCrLf
				End If
			End If
		Next meth
		returnstring &= vbCrLf & vbCrLf
		returnstring &= "End Class" & vbCrLf

		Return returnstring
	End Function

	''' <summary>
	''' Returns False for four Object method names and True for all others. Because of DeclaredOnly,
	''' these names reach this check only when t declares them itself.
	''' </summary>
	Function CheckName(ByVal MethodName As String) As Boolean
		' Used for automated code generation to get rid of the standard
		' object methods that .net objects get  that asp.net won't use
		' well.

		Select Case MethodName
			Case "GetHashCode"
				CheckName = False
			Case "ToString"
				CheckName = False
			Case "Equals"
				CheckName = False
			Case "GetType"
				CheckName = False
			Case Else
				CheckName = True
		End Select
	End Function

End Module
