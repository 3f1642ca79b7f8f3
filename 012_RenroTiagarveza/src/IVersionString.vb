''' <summary>
''' COM-visible four-part version number that can be checked for validity, compared with another
''' version, printed, and filled from a string, from four integers or from another version.
''' </summary>
<System.Runtime.InteropServices.Guid("050B4710-F763-4D69-AE97-8AF3AE802166")> _
Public Interface IVersionString

    Function IsValid() As Boolean

    Property Part1() As Integer
    Property Part2() As Integer
    Property Part3() As Integer
    Property Part4() As Integer

    Function [ToString]() As String
    Function CompareTo(ByVal o As IVersionString) As Integer

    Sub FromString(ByVal str As String)
    Sub FromParts(ByVal part1 As Integer, ByVal part2 As Integer, ByVal part3 As Integer, ByVal part4 As Integer)
    Sub FromVersionString(ByVal vs As IVersionString)

End Interface
