Imports System.Text.RegularExpressions
Imports RenroTia.garveza

''' <summary>
''' Chooses the licences that the window lists, from the LicenseDisplay* settings. An empty
''' setting lets every licence through; lists are separated by commas or semicolons.
''' </summary>
Friend Class LicenseSelector

    Private codePattern As String = ""
    Private productIDs As New List(Of String)
    Private versions As New List(Of VersionString)

    ''' <summary>A regular expression that the licence number must match.</summary>
    Public Sub SetLicenseCodePattern(ByVal pattern As String)
        codePattern = pattern
    End Sub

    Public Sub SetTargetProductIDs(ByVal ids As String)
        productIDs.Clear()
        For Each id As String In Split(ids)
            productIDs.Add(id.ToUpper)
        Next
    End Sub

    ''' <summary>A licence is listed when one of these versions lies within its versions.</summary>
    Public Sub SetTargetVersions(ByVal list As String)
        versions.Clear()
        For Each v As String In Split(list)
            versions.Add(New VersionString(v))
        Next
    End Sub

    Private Shared Function Split(ByVal list As String) As IEnumerable(Of String)
        Return list.Split(New Char() {","c, ";"c}).Select(Function(s) s.Trim).Where(Function(s) s.Length > 0)
    End Function

    ''' <summary>An unset minimum or maximum version sets no bound.</summary>
    Public Function SelectItem(ByVal productID As String, ByVal licenseNumber As String, ByVal minVersion As IVersionString, ByVal maxVersion As IVersionString) As Boolean
        If codePattern.Length > 0 AndAlso Not Regex.IsMatch(licenseNumber, codePattern, RegexOptions.IgnoreCase) Then Return False
        If productIDs.Count > 0 AndAlso Not productIDs.Contains(productID.ToUpper) Then Return False
        If versions.Count = 0 Then Return True
        Return versions.Any(Function(v) (Not minVersion.IsValid OrElse v.CompareTo(minVersion) >= 0) AndAlso (Not maxVersion.IsValid OrElse v.CompareTo(maxVersion) <= 0))
    End Function
End Class
