' Codes classifying the outcome of a web service response, with Success as zero.
Namespace WebService.Messages

    Public Enum ResponseResponseType
        Success=0
        AccountError=1
        RequestError=2
        SystemError=3
        PasswordRequired=4
        OEMCanceled = 5
        ''' <summary>
        ''' Unassigned members count on from 5, so Canceled is 6, Error 7 and Warning 8.
        ''' </summary>
        Canceled
        [Error]
        Warning
    End Enum


End Namespace
