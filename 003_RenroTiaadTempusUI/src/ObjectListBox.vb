''' <summary>
''' A list of scheduler objects, each held in an ADTObjectHolder item (whose pObj is the object
''' and whose text is its description).
''' </summary>
Public Class ObjectListBox
    Inherits ListBox
End Class
