Imports System.Configuration

''' <summary>
''' Centralised Configuration Settings Management
''' </summary>
Public Class AppSettings
    ''' <summary>
    ''' Get the requestd configuration value for a Boolean parameter
    ''' </summary>
    ''' <param name="OptionName">Name of setting</param>
    ''' <param name="DefaultValue">Default if setting is not present or invalid.</param>
    Public Shared Function GetBooleanOption(ByVal OptionName As String, ByVal DefaultValue As Boolean) As Boolean
        ' A missing key makes Get return Nothing, which gives the default. A value Boolean.Parse
        ' rejects, such as "yes" or "1", throws and falls to the catch, so it also gives the
        ' default.
        Try
            Dim value As String = System.Configuration.ConfigurationManager.AppSettings.Get(OptionName)
            If value Is Nothing Then
                Return DefaultValue
            Else
                Return Boolean.Parse(value)
            End If
        Catch ex As Exception
            Return DefaultValue
        End Try
    End Function

    ''' <summary>
    ''' Get the requestd configuration value for a long parameter
    ''' </summary>
    ''' <param name="OptionName">Name of setting</param>
    ''' <param name="DefaultValue">Default if setting is not present or invalid.</param>
    Public Shared Function GetLongOption(ByVal OptionName As String, ByVal DefaultValue As Long) As Long
        ' A value that is not a whole number, such as "1.5", or one outside the Long range throws
        ' and returns the default.
        Try
            Dim value As String = System.Configuration.ConfigurationManager.AppSettings.Get(OptionName)
            If value Is Nothing Then
                Return DefaultValue
            Else
                Return Long.Parse(value)
            End If
        Catch ex As Exception
            Return DefaultValue
        End Try
    End Function

    ''' <summary>
    ''' Get the requestd configuration value for a String parameter
    ''' </summary>
    ''' <param name="OptionName">Name of setting</param>
    ''' <param name="DefaultValue">Default if setting is not present or invalid.</param>
    Public Shared Function GetStringOption(ByVal OptionName As String, ByVal DefaultValue As String) As String
        Try
            Dim value As String = System.Configuration.ConfigurationManager.AppSettings.Get(OptionName)
            ' A key present with empty text returns the empty string, not the default.
            If value Is Nothing Then
                Return DefaultValue
            Else
                Return value
            End If
        Catch ex As Exception
            Return DefaultValue
        End Try
    End Function

    ''' <summary>
    ''' Get the requestd configuration value for a String parameter
    ''' </summary>
    ''' <param name="OptionName">Name of setting</param>
    Public Shared Function GetStringOption(ByVal OptionName As String) As String
        ' Callers must handle Nothing, which is returned both for a missing key and for any
        ' failure.
        Try
            Dim value As String = System.Configuration.ConfigurationManager.AppSettings.Get(OptionName)
            If value Is Nothing Then
                Return Nothing
            Else
                Return value
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
End Class
