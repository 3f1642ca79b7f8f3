' Formats, parses and compares dates for the UI. DateString shifts server times into the viewer's
' zone when the client context asks for it, using GetTZBias and a bias that is cached on the first
' call. The portable string pair writes dates in a fixed year-month-day form; PortableStringToDate
' reads back either that form or the machine's own general date format. The remaining helpers
' build times on a fixed reference day, build elapsed-time text, and compare or trim values that
' may be DBNull.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports RenroTia.adTempus.UIShared
Imports RenroTia.adTempus.Client

Partial Module DateTimeFunctions
  ''' <summary>
  ''' Marker meaning the local bias has not been computed yet; DateString replaces it on the first
  ''' localized call and then reuses it.
  ''' </summary>
  Private localTZBias As Integer = &HFFFF

  Public Function GetShortDateFormat() As String
    Return CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
  End Function

  Public Function GetShortTimeFormat() As String
    Return CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern
  End Function

  Public Function GetLongTimeFormat() As String
    Return CultureInfo.CurrentCulture.DateTimeFormat.LongTimePattern
  End Function

  Public Function GetShortDateTimeFormat() As String
    Return GetShortDateFormat() & " " & GetShortTimeFormat()
  End Function

  Public Function GetShortDateLongTimeFormat() As String
    Return GetShortDateFormat() & " " & GetLongTimeFormat()
  End Function

  ''' <summary>
  ''' DBNull gives an empty string. With localizing on, the time is moved by local bias minus server
  ''' bias: a local bias of -300 and a server bias of 60 give -360, so the time moves back six
  ''' hours. Both branches format with the current culture.
  ''' </summary>
  Public Function DateString(ByVal val As Object, ByVal context As ClientContext) As String
    If IsDBNull(val) Then
      Return ""
    End If

    Dim dt As DateTime = CType(val, DateTime)

    If context.LocalizeTimes Then
      If localTZBias = &HFFFF Then
        localTZBias = GetTZBias(DateTime.Now)
      End If

      Dim biasDiff As Integer = localTZBias - context.Scheduler.ServerTZBias
      dt = dt.AddMinutes(biasDiff)

      Return dt.ToString
    Else
      Return dt.ToString
    End If
  End Function

  ''' <summary>
  ''' Days are folded into the hour count, so 90061001 ms gives "25:01:01.001"; the fraction is left
  ''' off when the milliseconds are zero.
  ''' </summary>
  Public Function TimespanDescription(ByVal ms As Double) As String
    Dim ts As TimeSpan
    Dim output As String = ""
    ts = TimeSpan.FromMilliseconds(ms)

    output &= Format(ts.Hours + (24 * ts.Days), "00") & ":" & _
              Format(ts.Minutes, "00") & ":" & _
              Format(ts.Seconds, "00")

    If ts.Milliseconds > 0 Then
      output &= "." & Format(ts.Milliseconds, "000")
    End If

    Return output
  End Function

  'Given a datetime value, this function removes the seconds information from the time (if present)
  Public Function RemoveSeconds(ByVal val As DateTime) As DateTime
    Return val.AddSeconds(-val.Second)
  End Function

  'Given a datetime value, extract the 24-hour time
  Public Function TimeToHHMM(ByVal time As DateTime) As String
    ' Always uses the 24-hour clock whatever the culture, e.g. 3:07 PM gives "15:07".
    Return time.ToString("HH") & ":" & time.ToString("mm")
  End Function

  'Given a HH:MM string, make the corresponding DateTime
  Public Function DateTimeFromHHMM(ByVal time As String) As DateTime
    ' The pattern is not anchored, so the first h:m pair anywhere in the text is used; "9:5" gives
    ' 09:05. An hour above 23 or a minute above 59 makes the DateTime constructor throw.
    Dim m As Match = Regex.Match(time, "(\d{1,2}):(\d{1,2})")

    If m.Success Then
      Return New DateTime(2001, 1, 1, CType(m.Groups(1).Value, Integer), CType(m.Groups(2).Value, Integer), 0)
    End If

    ' Text without an h:m pair gives midnight on the same reference day.
    Return New DateTime(2001, 1, 1, 0, 0, 0)
  End Function

  'Given an arbitrary DateTime value, convert this to a DateTime on January 1, 2001 that has
  'the same hours and minutes
  Public Function DateTimeFromTime(ByVal t As Object) As DateTime
    Dim dt As DateTime = CType(t, DateTime)
    Dim tempDate As New DateTime(2001, 1, 1)

    ' Adds the fractional total minutes, so seconds and milliseconds carry over as well.
    Return tempDate.AddMinutes(dt.TimeOfDay.TotalMinutes)
  End Function

  Public Function TimePortion(ByVal val As Object) As DateTime
    ' Casts the boxed value unchanged; the date part is not removed.
    Return CType(val, DateTime)
  End Function

  'Given a date, convert it to a string, in a syntax that can be converted back into a date using
  'PortableStringToDate regardless of regional settings on the machine.
  Public Function DateToPortableString(ByVal dt As DateTime) As String
    ' Jun-7: changed to ISO8601 standard format, to make interoperation with
    ' adTempusTracker easier
    Dim formatter As New CultureInfo("en-US", True)

    With formatter.DateTimeFormat
      .ShortDatePattern = "yyyy-MM-dd"
      .LongTimePattern = "HH:mm:ss"
      .ShortTimePattern = "HH:mm"
      .AMDesignator = "AM"
      .PMDesignator = "PM"
    End With

    ' The explicit format string sets the output layout, and the en-US culture fixes the calendar
    ' and the time separator.
    Return dt.ToString("yyyy-MM-dd HH:mm:ss", formatter)
  End Function

  Public Function PortableStringToDate(ByVal str As String) As DateTime
    ' An empty string gives MinValue, the same value returned when nothing parses.
    If str.Length = 0 Then Return DateTime.MinValue

    Dim tempDate As DateTime
    Dim test() As String = New String() {"g", "G"}

    Try
      ' The machine's own "g" and "G" formats are tried first, so text typed in the local layout
      ' parses before the portable form.
      tempDate = DateTime.ParseExact(str, test, CultureInfo.CurrentCulture.DateTimeFormat, DateTimeStyles.NoCurrentDateDefault)
      Return tempDate
    Catch ex As Exception

    End Try

    Dim formatter As New CultureInfo("en-US", True)

    With formatter.DateTimeFormat
      .ShortDatePattern = "yyyy-MM-dd"
      .ShortTimePattern = "HH:mm"
      .LongTimePattern = "HH:mm:ss"
      .AMDesignator = "AM"
      .PMDesignator = "PM"
    End With

    ' Accepts the 24-hour form that DateToPortableString writes, and also a 12-hour form with an
    ' AM/PM marker.
    Dim dateFormats() As String = New String() {"yyyy-MM-dd hh:mm:ss tt", "yyyy-MM-dd HH:mm:ss"}

    Try
      tempDate = DateTime.ParseExact(str, dateFormats, formatter, DateTimeStyles.NoCurrentDateDefault)
      Return tempDate
    Catch ex As Exception

    End Try

    ' Both parse failures are swallowed, so bad input gives MinValue and no exception.
    Return DateTime.MinValue
  End Function

  ''' <summary>
  ''' DBNull sorts before any date, and two DBNull values compare equal. The values are converted
  ''' implicitly, so a non-null value must hold a DateTime.
  ''' </summary>
  Public Function CompareDateTime(ByVal left As Object, ByVal right As Object) As Integer
    If Not IsDBNull(left) And Not IsDBNull(right) Then
      Dim _left, _right As DateTime

      _left = left
      _right = right

      If _left < _right Then
        Return -1
      ElseIf _left > _right Then
        Return 1
      Else
        Return 0
      End If
    ElseIf (IsDBNull(left)) Then
      If IsDBNull(right) Then
        Return 0
      Else
        Return -1
      End If
    ElseIf IsDBNull(right) Then
      Return 1
    End If
  End Function

  Public Function GetTZBias(ByVal dt As DateTime) As Integer
    Dim utcDelta As TimeSpan = System.TimeZone.CurrentTimeZone.GetUtcOffset(dt)
    ' Minutes east of UTC, positive for zones ahead of UTC: UTC+2 gives 120. Fractional minutes
    ' are rounded.
    Return CType(utcDelta.TotalMinutes, Integer)
  End Function

  Public Function StartOfDay(ByVal dt As DateTime) As DateTime
    ' Milliseconds and Kind are not carried over; the result is Unspecified.
    Dim t As New DateTime(dt.Year, dt.Month, dt.Day, 0, 0, 0)

    Return t
  End Function

  Public Function EndOfDay(ByVal dt As DateTime) As DateTime
    ' The last whole second of the day, with zero milliseconds.
    Dim t As New DateTime(dt.Year, dt.Month, dt.Day, 23, 59, 59)

    Return t
  End Function
End Module
