' Pairs a Date with a null flag so an absent date can be held and written out as an empty string;
' the text form round-trips through the portable date helpers in util.
Option Compare Text

Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices

<Guid("904F4D3A-70CB-4046-8396-542802BC7F6C")> _
Public Class NullableDateTime
	Implements INullableDateTime

    Private dt As Date = Nothing
    Private isNull As Boolean = True

    Public Sub New()

    End Sub

    Public Sub New(ByVal d As Date)
        Me.dt = d
        Me.isNull = False
    End Sub

    ''' <summary>
    ''' Empty text gives a null value; any other text clears Null even when parsing falls back to
    ''' the default Date, and Nothing throws on Length.
    ''' </summary>
    Public Sub New(ByVal str As String)
        If str.Length > 0 Then
            Me.dt = util.PortableStringToDate(str)
            Me.isNull = False

        Else
            Me.isNull = True

        End If
    End Sub

    Public Property DateTime() As Date Implements INullableDateTime.DateTime
        Get
            Return Me.dt
        End Get
        Set(ByVal value As Date)
            Me.dt = value
            Me.isNull = False
        End Set
    End Property

    Public Property Null() As Boolean Implements INullableDateTime.Null
        Get
            Return Me.isNull
        End Get
        Set(ByVal value As Boolean)
            ' Setting True keeps the stored date, so setting False again exposes that old value.
            Me.isNull = value
        End Set
    End Property

    Public Overrides Function ToString() As String Implements INullableDateTime.ToString
        If isNull Then
            Return ""

        End If

        ' Writes yyyy-MM-dd HH:mm:ss, which the second pass of PortableStringToDate accepts, so
        ' this text loads back to the same second.
        Return util.DateToPortableString(Me.dt)
    End Function
End Class
