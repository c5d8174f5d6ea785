Imports System
Imports System.Collections.Generic
Imports System.Linq

Namespace Logic.CommandlineParser

	''' <summary>
	''' Switches of a program's argument list: "-c" names a switch by its code character, "--name"
	''' or "-name" by one of its long names. A switch takes the next arguments as its values, as
	''' many as its arity; every other argument is a positional value.
	''' </summary>
	Public Module Arguments

		''' <summary>The code character under which the positional values are kept.</summary>
		Private Const PositionalCode As Char = ChrW(0)

		''' <summary>One switch: its code character, its long names and how many values follow it.</summary>
		Public Class NamedParameterInfo
			Public ReadOnly Property Code As Char
			Public ReadOnly Property Names As String()
			Public ReadOnly Property Arity As Integer

			Public Sub New(ByVal code As Char, ByVal arity As Integer)
				Me.New(code, New String() {}, arity)
			End Sub

			Public Sub New(ByVal code As Char, ByVal name As String, ByVal arity As Integer)
				Me.New(code, New String() {name}, arity)
			End Sub

			Public Sub New(ByVal code As Char, ByVal names As String(), ByVal arity As Integer)
				Me.Code = code
				Me.Names = names
				Me.Arity = arity
			End Sub
		End Class

		''' <summary>The switches a program knows, in the order given.</summary>
		Public Class SplitInfo
			Private ReadOnly Infos As List(Of NamedParameterInfo)

			Public Sub New(ByVal infos As IEnumerable(Of NamedParameterInfo))
				Me.Infos = infos.ToList()
			End Sub

			Public Shared Widening Operator CType(ByVal infos As NamedParameterInfo()) As SplitInfo
				Return New SplitInfo(infos)
			End Operator

			Default Public ReadOnly Property Item(ByVal index As Integer) As NamedParameterInfo
				Get
					Return Infos(index)
				End Get
			End Property

			''' <summary>The switch an argument names, or Nothing when it names none.</summary>
			Friend Function Find(ByVal arg As String) As NamedParameterInfo
				If arg.Length < 2 OrElse arg(0) <> "-"c Then Return Nothing
				If arg.Length = 2 Then Return Infos.FirstOrDefault(Function(i) i.Code = arg(1))
				Dim name = arg.Substring(If(arg(1) = "-"c, 2, 1))
				Return Infos.FirstOrDefault(Function(i) i.Names.Contains(name))
			End Function
		End Class

		''' <summary>What was given for one switch.</summary>
		Public Class Parameter
			''' <summary>How many times the switch was given.</summary>
			Public ReadOnly Property Exists As Integer
				Get
					Return m_Exists
				End Get
			End Property
			Private m_Exists As Integer
			''' <summary>The values that followed it, over all its uses.</summary>
			Public ReadOnly Property Params As New List(Of String)

			''' <summary>An argument list parsed against a <see cref="SplitInfo"/>, indexed by code character.</summary>
			Public Class Collection
				Private ReadOnly Items As New Dictionary(Of Char, Parameter)

				Public Sub New(ByVal info As SplitInfo, ByVal args As String())
					Dim i = 0
					Do While i < args.Length
						Dim found = info.Find(args(i))
						If found Is Nothing Then
							Item(PositionalCode).Params.Add(args(i))
							i += 1
						Else
							Dim p = Item(found.Code)
							p.m_Exists += 1
							Dim last = System.Math.Min(i + found.Arity, args.Length - 1)
							For j = i + 1 To last
								p.Params.Add(args(j))
							Next
							i = last + 1
						End If
					Loop
				End Sub

				''' <summary>The switch's entry; one with no uses and no values when it was not given.</summary>
				Default Public ReadOnly Property Item(ByVal code As Char) As Parameter
					Get
						If Not Items.ContainsKey(code) Then Items(code) = New Parameter
						Return Items(code)
					End Get
				End Property
			End Class
		End Class

	End Module

	''' <summary>
	''' A command line split into the program and its arguments. A program in quotes runs to the
	''' closing quote, so <c>"C:\a b\x.exe""y z"</c> gives C:\a b\x.exe and "y z"; otherwise it
	''' runs to the first white space.
	''' </summary>
	Public Class ParseResult
		''' <summary>The whole command line.</summary>
		Public ReadOnly Property Cmd As String
		''' <summary>The program, without its quotes.</summary>
		Public ReadOnly Property Process As String
		''' <summary>The rest of the line after the program.</summary>
		Public ReadOnly Property Arguments As String

		Public Sub New(ByVal cmd As String)
			Me.Cmd = If(cmd, String.Empty)
			Dim line = Me.Cmd.TrimStart()
			Dim [end] As Integer
			If line.Length > 0 AndAlso line(0) = """"c Then
				[end] = line.IndexOf(""""c, 1)
				If [end] < 0 Then [end] = line.Length
				Process = line.Substring(1, [end] - 1)
				[end] = System.Math.Min([end] + 1, line.Length)
			Else
				[end] = line.IndexOfAny({" "c, ControlChars.Tab})
				If [end] < 0 Then [end] = line.Length
				Process = line.Substring(0, [end])
			End If
			Arguments = line.Substring([end]).Trim()
		End Sub

		Public Overrides Function ToString() As String
			Return Cmd
		End Function
	End Class

End Namespace
