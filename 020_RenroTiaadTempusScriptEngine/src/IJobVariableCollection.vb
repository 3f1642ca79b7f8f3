Imports System.Runtime.InteropServices

''' <summary>
''' Job variable collection interface that adds 
''' methods for adding new variables.  These methods are not
''' available to the script code; only to the engine itself.
''' </summary>
''' <remarks></remarks>
<ComVisible(True)> _
<Guid("262BBB53-8B69-41AF-A5E2-EA84456E7A43")> _
Public Interface IJobVariableCollection

    ''' <summary>
    ''' Returns the number of variables in the collection
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property Count() As Integer

    ''' <summary>
    ''' Returns the key for a given index
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property Key(ByVal index As Object) As String

    ''' <summary>
    ''' Add a job variable to the collection
    ''' </summary>
    ''' <param name="key"></param>
    ''' <param name="value"></param>
    ''' <param name="addToEnvironment"></param>
    ''' <remarks></remarks>
    Sub Add(ByVal key As String, ByVal value As String, ByVal addToEnvironment As Boolean)
End Interface
