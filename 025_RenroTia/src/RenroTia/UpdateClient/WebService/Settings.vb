' Two strongly typed wrappers over CollectionBase hold MessageExitCodeRange and MessageParameter
' items. Each converts to and from arrays, and to and from XML through the Serializer helper, and
' has a nested enumerator that casts each element of the base enumerator. The Settings module
' decides whether a background agent is enabled by reading a registry value at the current-user
' key first and the local-machine key second. The value 0 means disabled and 1 means enabled; any
' other value, an absent value or a missing key moves on to the next source and finally defaults
' to enabled, while an exception gives disabled.
Imports Microsoft.Win32

Namespace RenroTia.UpdateClient.WebService
    'strongly typed collection of complex type 'MessageExitCodeRange'
    Public Class MessageExitCodeRangeCollection
        Inherits System.Collections.CollectionBase
        
        ''' <summary>
        ''' Casts the stored object back to the element type; an index outside 0 to Count-1 throws
        ''' from the underlying list.
        ''' </summary>
        Default Public Overridable Property Item(ByVal index As Integer) As RenroTia.UpdateClient.WebService.MessageExitCodeRange
            Get
                Return CType(List(index),RenroTia.UpdateClient.WebService.MessageExitCodeRange)
            End Get
            Set
                List(index) = value
            End Set
        End Property
        
        ''' <summary>
        ''' A Nothing collection gives Nothing, not an empty array. InnerList.ToArray with the
        ''' element type builds a typed array, so the CType to MessageExitCodeRange() succeeds.
        ''' </summary>
        Public Shared Function ToArray(ByVal MessageExitCodeRangeCollection As MessageExitCodeRangeCollection) As MessageExitCodeRange()
            If (MessageExitCodeRangeCollection Is Nothing) Then Return Nothing
            Return CType(MessageExitCodeRangeCollection.InnerList.ToArray(GetType(MessageExitCodeRange)),MessageExitCodeRange())
        End Function
        
        Public Shared Function FromArray(ByVal Array() As MessageExitCodeRange) As MessageExitCodeRangeCollection
            Dim MessageExitCodeRangeCollection As New MessageExitCodeRangeCollection
            If (Array Is Nothing) Then Return MessageExitCodeRangeCollection
            Dim I As Integer
            For I = 0 To (Array.GetLength(0) - 1)
                MessageExitCodeRangeCollection.Add(Array(I))
            Next I
            Return MessageExitCodeRangeCollection
        End Function
        
        ''' <summary>
        ''' Returns the position of the new item, which is the Count before the call.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal MessageExitCodeRange As MessageExitCodeRange) As Integer
            Return List.Add(MessageExitCodeRange)
        End Function
        
        ''' <summary>
        ''' Walks the argument with its typed enumerator and appends each item in order; a Nothing
        ''' argument throws.
        ''' </summary>
        Public Overridable Overloads Sub AddRange(ByVal MessageExitCodeRangeCollection As MessageExitCodeRangeCollection)
            Dim enumerator As System.Collections.IEnumerator = MessageExitCodeRangeCollection.GetEnumerator
            Do While enumerator.MoveNext
                Dim MessageExitCodeRange As MessageExitCodeRange = CType(enumerator.Current,MessageExitCodeRange)
                List.Add(MessageExitCodeRange)
            Loop
        End Sub
        
        ''' <summary>
        ''' Matching uses the element's Equals, so it is by reference unless MessageExitCodeRange
        ''' defines its own equality; IndexOf returns -1 when nothing matches.
        ''' </summary>
        Public Overridable Overloads Function Contains(ByVal MessageExitCodeRange As MessageExitCodeRange) As Boolean
            Return List.Contains(MessageExitCodeRange)
        End Function
        
        ''' <summary>
        ''' CollectionBase throws an ArgumentException when the item is not in the list, so check
        ''' with Contains first if it may be absent.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal MessageExitCodeRange As MessageExitCodeRange)
            List.Remove(MessageExitCodeRange)
        End Sub
        
        ''' <summary>
        ''' The index may equal Count, which appends; anything beyond that throws.
        ''' </summary>
        Public Overridable Overloads Sub Insert(ByVal index As Integer, ByVal MessageExitCodeRange As MessageExitCodeRange)
            List.Insert(index, MessageExitCodeRange)
        End Sub
        
        Public Overridable Overloads Function IndexOf(ByVal MessageExitCodeRange As MessageExitCodeRange) As Integer
            Return List.IndexOf(MessageExitCodeRange)
        End Function
        
        ''' <summary>
        ''' Hides the base GetEnumerator with one returning the typed enumerator, so For Each over a
        ''' variable of this type gets MessageExitCodeRange items.
        ''' </summary>
        Public Overridable Overloads Function GetEnumerator() As RenroTia.UpdateClient.WebService.MessageExitCodeRangeCollection.Enumerator
            Return New RenroTia.UpdateClient.WebService.MessageExitCodeRangeCollection.Enumerator(Me)
        End Function
        
        ''' <summary>
        ''' Serializes with the runtime type, so a derived class is written as that class rather
        ''' than as this one.
        ''' </summary>
        Public Overridable ReadOnly Property Xml() As String
            Get
                Return RenroTia.Utilities.Serializer.ToXml(Me,Me.GetType)
            End Get
        End Property
        
        ''' <summary>
        ''' Shadows any inherited FromXml and casts the deserialized object to this collection type.
        ''' </summary>
        Public Shared Shadows Function FromXml(ByVal Xml As String) As MessageExitCodeRangeCollection
            Return CType(RenroTia.Utilities.Serializer.FromXml(Xml,GetType(MessageExitCodeRangeCollection)),MessageExitCodeRangeCollection)
        End Function
        
        ''' <summary>
        ''' Adapter that delegates MoveNext and Reset to the base enumerator and casts Current to
        ''' the element type.
        ''' </summary>
        Public Class Enumerator
            Implements System.Collections.IEnumerator
            
            Private _enumerator As System.Collections.IEnumerator
            
            Public Sub New(ByVal Collection As MessageExitCodeRangeCollection)
                ' Casting to CollectionBase makes the call bind to the base GetEnumerator; calling
                ' the typed overload here would build another Enumerator instead of the list's own
                ' one.
                _enumerator = CType(Collection,System.Collections.CollectionBase).GetEnumerator
            End Sub
            
            Public Overridable ReadOnly Property Current() As MessageExitCodeRange
                Get
                    Return CType(_enumerator.Current,MessageExitCodeRange)
                End Get
            End Property
            
            ''' <summary>
            ''' Private explicit implementation of IEnumerator.Current, so the public Current can
            ''' keep its typed signature.
            ''' </summary>
            Private ReadOnly Property System_Collections_IEnumerator_Current() As Object Implements System.Collections.IEnumerator.Current
                Get
                    Return Me.Current
                End Get
            End Property
            
            Public Overridable Sub Reset() Implements System.Collections.IEnumerator.Reset
                _enumerator.Reset
            End Sub
            
            Public Overridable Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
                Return _enumerator.MoveNext
            End Function
        End Class
    End Class
    
    'strongly typed collection of complex type 'MessageParameter'
    Public Class MessageParameterCollection
        Inherits System.Collections.CollectionBase
        
        ''' <summary>
        ''' Mirrors MessageExitCodeRangeCollection member for member, with MessageParameter as the
        ''' element type; the same rules on indexes, Nothing inputs and equality apply.
        ''' </summary>
        Default Public Overridable Property Item(ByVal index As Integer) As RenroTia.UpdateClient.WebService.MessageParameter
            Get
                Return CType(List(index),RenroTia.UpdateClient.WebService.MessageParameter)
            End Get
            Set
                List(index) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Nothing in gives Nothing out; an empty collection gives a zero-length typed array.
        ''' </summary>
        Public Shared Function ToArray(ByVal MessageParameterCollection As MessageParameterCollection) As MessageParameter()
            If (MessageParameterCollection Is Nothing) Then Return Nothing
            Return CType(MessageParameterCollection.InnerList.ToArray(GetType(MessageParameter)),MessageParameter())
        End Function
        
        ''' <summary>
        ''' A Nothing array gives an empty collection, so ToArray(FromArray(Nothing)) returns an
        ''' empty array rather than Nothing.
        ''' </summary>
        Public Shared Function FromArray(ByVal Array() As MessageParameter) As MessageParameterCollection
            Dim MessageParameterCollection As New MessageParameterCollection
            If (Array Is Nothing) Then Return MessageParameterCollection
            Dim I As Integer
            For I = 0 To (Array.GetLength(0) - 1)
                MessageParameterCollection.Add(Array(I))
            Next I
            Return MessageParameterCollection
        End Function
        
        Public Overridable Overloads Function Add(ByVal MessageParameter As MessageParameter) As Integer
            Return List.Add(MessageParameter)
        End Function
        
        Public Overridable Overloads Sub AddRange(ByVal MessageParameterCollection As MessageParameterCollection)
            Dim enumerator As System.Collections.IEnumerator = MessageParameterCollection.GetEnumerator
            Do While enumerator.MoveNext
                Dim MessageParameter As MessageParameter = CType(enumerator.Current,MessageParameter)
                List.Add(MessageParameter)
            Loop
        End Sub
        
        Public Overridable Overloads Function Contains(ByVal MessageParameter As MessageParameter) As Boolean
            Return List.Contains(MessageParameter)
        End Function
        
        ''' <summary>
        ''' Throws an ArgumentException from CollectionBase when the parameter is not present.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal MessageParameter As MessageParameter)
            List.Remove(MessageParameter)
        End Sub
        
        Public Overridable Overloads Sub Insert(ByVal index As Integer, ByVal MessageParameter As MessageParameter)
            List.Insert(index, MessageParameter)
        End Sub
        
        Public Overridable Overloads Function IndexOf(ByVal MessageParameter As MessageParameter) As Integer
            Return List.IndexOf(MessageParameter)
        End Function
        
        Public Overridable Overloads Function GetEnumerator() As RenroTia.UpdateClient.WebService.MessageParameterCollection.Enumerator
            Return New RenroTia.UpdateClient.WebService.MessageParameterCollection.Enumerator(Me)
        End Function
        
        Public Overridable ReadOnly Property Xml() As String
            Get
                Return RenroTia.Utilities.Serializer.ToXml(Me,Me.GetType)
            End Get
        End Property
        
        Public Shared Shadows Function FromXml(ByVal Xml As String) As MessageParameterCollection
            Return CType(RenroTia.Utilities.Serializer.FromXml(Xml,GetType(MessageParameterCollection)),MessageParameterCollection)
        End Function
        
        Public Class Enumerator
            Implements System.Collections.IEnumerator
            
            Private _enumerator As System.Collections.IEnumerator
            
            Public Sub New(ByVal Collection As MessageParameterCollection)
                ' Binds to the base enumerator through the CollectionBase cast, the same as in the
                ' other Enumerator.
                _enumerator = CType(Collection,System.Collections.CollectionBase).GetEnumerator
            End Sub
            
            Public Overridable ReadOnly Property Current() As MessageParameter
                Get
                    Return CType(_enumerator.Current,MessageParameter)
                End Get
            End Property
            
            Private ReadOnly Property System_Collections_IEnumerator_Current() As Object Implements System.Collections.IEnumerator.Current
                Get
                    Return Me.Current
                End Get
            End Property
            
            Public Overridable Sub Reset() Implements System.Collections.IEnumerator.Reset
                _enumerator.Reset
            End Sub
            
            Public Overridable Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
                Return _enumerator.MoveNext
            End Function
        End Class
    End Class
    
End Namespace

Public Module Settings

    ''' <summary>
    ''' The logger is named after the module's type, taken by reflection from the initializer's own
    ''' method.
    ''' </summary>
    Private ReadOnly log As log4net.ILog = log4net.LogManager.GetLogger(System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType)

    ''' <summary>
    ''' The user setting, when it is 0 or 1, wins over the machine setting. Absence of both gives
    ''' True, but any exception gives False, so errors and missing settings lead to opposite
    ''' results.
    ''' </summary>
    Public Function AgentEnabled() As Boolean
        Try
            log.Debug("Checking if agent enabled")
            Dim enabled As Integer
            Using regUser As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\RenroTia\Update Manager\1")
            If (Not regUser Is Nothing) Then
                ' &HFF is the default for a missing value and matches neither branch, so it falls
                ' through. For example, a value of 2 also falls through, while a string that CInt
                ' cannot convert throws and ends in the Catch.
                enabled = CInt(regUser.GetValue("BackgroundAgentEnabled", &HFF))
                If (enabled = 0) Then
                    log.Debug("Agent disabled for user")
                    Return False
                ElseIf (enabled = 1) Then
                    log.Debug("Agent enabled for user")
                    Return True
                End If
            End If
            End Using
            ' Reached when the user key is missing or its value is neither 0 nor 1.
            log.Debug("No setting for user")
            Using regMachine As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\RenroTia\Update Manager\1")
            If (Not regMachine Is Nothing) Then
                ' Same decoding as for the user key: 0 returns False, 1 returns True, and anything
                ' else falls through to the default.
                enabled = CInt(regMachine.GetValue("BackgroundAgentEnabled", &HFF))
                If (enabled = 0) Then
                    log.Debug("Agent disabled for machine")
                    Return False
                ElseIf (enabled = 1) Then
                    log.Debug("Agent enabled for machine")
                    Return True
                End If
            End If
            End Using
            ' With neither key giving 0 or 1, the agent counts as enabled.
            log.Debug("No setting for machine; defaulting to enabled")
            Return True
        Catch ex As Exception
            ' A failure such as denied registry access is logged and treated as disabled.
            log.Error("AgentEnabled failed", ex)
            Return False
        End Try
    End Function

End Module
