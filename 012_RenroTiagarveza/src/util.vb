' Gathers shared helpers for licensing: reading element text from XML, converting dates to and
' from a culture-fixed text form, listing MAC addresses of IP-enabled adapters through WMI,
' hashing strings, and producing the host ID, which is the uppercased computer name.
Option Compare Text

Option Strict On
Option Explicit On

Imports log4net
Imports log4net.Appender

Imports System.Xml
Imports System.Reflection
Imports System.Security
Imports System.Management
Imports System.Windows.Forms
Imports System.Text
Imports System.Security.Cryptography

Public Module util

    Private ReadOnly log As ILog = LogManager.GetLogger(MethodBase.GetCurrentMethod().DeclaringType)

    Friend Function GetValue(ByVal parent As XmlElement, ByVal key As String, ByRef val As String) As Boolean
        ' Searches all descendants, not only direct children, and uses the first match; with no
        ' match val is left unchanged and False is returned.
        Dim nlvals As XmlNodeList = parent.GetElementsByTagName(key)

        If nlvals.Count = 0 Then
            Return False

        End If

        Dim nval As XmlElement = CType(nlvals.Item(0), XmlElement)
        ' InnerXml keeps markup and escaped entities, so an ampersand comes back as &amp;.
        val = nval.InnerXml()

        Return True
    End Function

    Public Function DateToPortableString(ByVal dt As Date) As String
        ' A fresh en-US culture keeps the output independent of regional settings; the explicit
        ' format gives a 24-hour time such as 21:42:35 after a yyyy-MM-dd date.
        Dim dtf As New System.Globalization.CultureInfo("en-US", True)

        dtf.DateTimeFormat.ShortDatePattern = "yyyy-MM-dd"

        dtf.DateTimeFormat.LongTimePattern = "HH:mm:ss"
        dtf.DateTimeFormat.ShortTimePattern = "HH:mm"

        dtf.DateTimeFormat.AMDesignator = "AM"
        dtf.DateTimeFormat.PMDesignator = "PM"

        Return dt.ToString("yyyy-MM-dd HH:mm:ss", dtf)

    End Function

    Public Function PortableStringToDate(ByVal str As String) As Date

        ' Empty text gives Nothing, which is Date.MinValue; Nothing text throws
        ' NullReferenceException.
        If str.Length = 0 Then Return Nothing

        Dim dtf As New System.Globalization.CultureInfo("en-US", True)
        Dim dt As DateTime
        '1/23/2006 9:42:35 PM
        dtf.DateTimeFormat.ShortDatePattern = "M/d/yyyy"

        dtf.DateTimeFormat.ShortTimePattern = "HH:mm"
        dtf.DateTimeFormat.LongTimePattern = "H:m:s tt"

        dtf.DateTimeFormat.AMDesignator = "AM"
        dtf.DateTimeFormat.PMDesignator = "PM"

        ' "G" and "g" expand to the short date plus the long or short time pattern set above, so
        ' month-first dates with a 12-hour time and AM or PM match here.
        Dim formats As String() = {"G", "g"}

        Try
            dt = DateTime.ParseExact(str, formats, dtf, System.Globalization.DateTimeStyles.NoCurrentDateDefault)

            Return dt

        Catch ex As Exception
            ' Eat.

        End Try

		' Try ISO format...
		dtf.DateTimeFormat.ShortDatePattern = "yyyy-MM-dd"

		dtf.DateTimeFormat.ShortTimePattern = "HH:mm"
		dtf.DateTimeFormat.LongTimePattern = "HH:mm:ss"

		dtf.DateTimeFormat.AMDesignator = "AM"
		dtf.DateTimeFormat.PMDesignator = "PM"

		' This pass covers the form DateToPortableString writes and several month-first variants.
		formats = {"yyyy-MM-dd hh:mm:ss tt", "yyyy-MM-dd HH:mm:ss", "MM/dd/YYYY hh:mm:ss tt", "MM/dd/YYYY HH:mm:ss", "MM/dd/YYYY HH:mm", "MM/dd/YYYY hh:mm tt", "M/d/YYYY h:m:s tt"}

		Try
			dt = DateTime.ParseExact(str, formats, dtf, System.Globalization.DateTimeStyles.NoCurrentDateDefault)

			Return dt

		Catch ex As Exception
			' Eat.

		End Try

		' When no format matches, Date.MinValue is returned rather than an error, the same result
		' as for empty text.
		Return Nothing

    End Function

    Public Function GetMacAddresses() As Collection
		log.Debug("GetMacAddress")

		Dim rv As New Collection
		Dim m As ManagementClass = Nothing

		Try
			m = New ManagementClass("Win32_NetworkAdapterConfiguration")
			Dim moc As ManagementObjectCollection = m.GetInstances()

			For Each mo As ManagementObject In moc
				If CBool(mo("IPEnabled")) Then
					Dim mac As String

					log.Debug("Found MAC: " & mo("MacAddress").ToString())

					' Normalizes to uppercase hex without separators, so aa:bb:cc:dd:ee:ff becomes
					' AABBCCDDEEFF.
					mac = mo("MacAddress").ToString().ToUpper()
					mac = mac.Replace(":", "")

					rv.Add(mac)

				End If
			Next

		Catch ex As Exception
			' A WMI failure is logged and whatever was gathered so far is returned, possibly an
			' empty Collection.
			log.Error("Failed to get MAC addresses", ex)

		End Try

		Return rv

	End Function

    Public Function Hash(ByVal str As String) As String
		Dim md5 As New MD5CryptoServiceProvider
		Dim retstring As String
		Dim encoder As New ASCIIEncoding

		' Non-ASCII characters become '?' before hashing, so strings differing only in such
		' characters hash alike; the 16-byte MD5 digest is then Base32 encoded.
		retstring = Base32Encoding.ToString(md5.ComputeHash(encoder.GetBytes(str)))
		Return retstring

    End Function

    ''' <summary>
    ''' Gets the computer's name in uppercase.
    ''' </summary>
    ''' <returns>String containing the computer name as reported by the OS.</returns>
    ''' <remarks>Looks up via System.Windows.Forms.SystemInformation.ComputerName</remarks>
    Function GetComputerName() As String
		Return SystemInformation.ComputerName.ToUpper

	End Function

	Function GetHostID() As String
		' The host ID is only the uppercased computer name, so host-bound licenses follow the
		' machine name.
		Return util.GetComputerName

	End Function

End Module
