Option Compare Text

Option Strict On
Option Explicit On

Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices

<Guid("2BBBC28B-4045-4A5D-B31B-DF5F4614D6B6")> _
Public Class VersionString
	Implements IVersionString

	Private v1 As Integer = 0
	Private v2 As Integer = 0
	Private v3 As Integer = 0
    Private v4 As Integer = 0

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Copies the four integers, so later changes to o do not affect this instance.
    ''' </summary>
    Public Sub New(ByVal o As VersionString)
        FromVersionString(o)
    End Sub

    Public Sub New(ByVal part1 As Integer, ByVal part2 As Integer, ByVal part3 As Integer, ByVal part4 As Integer)
        FromParts(part1, part2, part3, part4)
    End Sub

    Public Sub FromString(ByVal s As String) Implements IVersionString.FromString
        Dim m As Match = Regex.Match(s, "(\d+)(?:\.(\d+)(?:\.(\d+)){0,1}(?:\.(\d+)){0,1}){0,1}")

        If Not m.Success Then
            Throw New InvalidVersionException(s)

        End If

        ' Each absent group is set to zero, which also clears values left by an earlier call on
        ' the same instance.
        If m.Groups(1).Success Then
            v1 = CInt(m.Groups(1).Value)

        Else
            v1 = 0

        End If

        If m.Groups(2).Success Then
            v2 = CInt(m.Groups(2).Value)

        Else
            v2 = 0

        End If

        If m.Groups(3).Success Then
            v3 = CInt(m.Groups(3).Value)

        Else
            v3 = 0

        End If

        If m.Groups(4).Success Then
            v4 = CInt(m.Groups(4).Value)

        Else
            v4 = 0

        End If
    End Sub

    Public Sub FromParts(ByVal part1 As Integer, ByVal part2 As Integer, ByVal part3 As Integer, ByVal part4 As Integer) Implements IVersionString.FromParts
        v1 = part1
        v2 = part2
        v3 = part3
        v4 = part4
    End Sub

    Public Sub FromVersionString(ByVal vs As IVersionString) Implements IVersionString.FromVersionString

        v1 = vs.Part1
        v2 = vs.Part2
        v3 = vs.Part3
        v4 = vs.Part4

    End Sub

    Public Function IsValid() As Boolean Implements IVersionString.IsValid
        Return Not (v1 = 0 And v2 = 0 And v3 = 0 And v4 = 0)
    End Function

    Public Sub New(ByVal s As String)
        FromString(s)
    End Sub

    Public Property Part1() As Integer Implements IVersionString.Part1
        Get
            Return v1
        End Get
        Set(ByVal value As Integer)
            v1 = value
        End Set
    End Property

    Public Property Part2() As Integer Implements IVersionString.Part2
        Get
            Return v2
        End Get
        Set(ByVal value As Integer)
            v2 = value
        End Set
    End Property

    Public Property Part3() As Integer Implements IVersionString.Part3
        Get
            Return v3
        End Get
        Set(ByVal value As Integer)
            v3 = value
        End Set
    End Property

    Public Property Part4() As Integer Implements IVersionString.Part4
        Get
            Return v4
        End Get
        Set(ByVal value As Integer)
            v4 = value
        End Set
    End Property

    Public Overrides Function ToString() As String Implements IVersionString.ToString
        Return v1 & "." & v2 & "." & v3 & "." & v4
    End Function

    Public Function CompareTo(ByVal o As IVersionString) As Integer Implements IVersionString.CompareTo

        Dim rv As Integer = v1.CompareTo(o.Part1)

        If rv <> 0 Then Return rv

        rv = v2.CompareTo(o.Part2)

        If rv <> 0 Then Return rv

        rv = v3.CompareTo(o.Part3)

        If rv <> 0 Then Return rv

        Return v4.CompareTo(o.Part4)

    End Function

End Class
