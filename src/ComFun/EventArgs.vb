' ComFun: the maker's common library (event arguments of the record list and edit dialogs).
Namespace ComFun

    ''' <summary>
    ''' Carries an action and the integer record number it applies to from the object that raises
    ''' the event to its handler. Both fields are public and writable after construction.
    ''' </summary>
    Public Class NoteActionEventArgs
        Inherits EventArgs
        Public iAction As Enum_Action
        Public RecNo As Integer
        Public Sub New(ByVal action As Enum_Action, ByVal recNo As Integer)
            iAction = action
            Me.RecNo = recNo
        End Sub
    End Class
    Public Delegate Sub NoteActionEventHandler(ByVal sender As Object, ByVal e As NoteActionEventArgs)

    Public Class GuidNoteActionEventArgs
        Inherits EventArgs
        Public iAction As Enum_Action
        Public RecNo As Guid
        ''' <summary>
        ''' This constructor sets only the action, so RecNo keeps its default value, Guid.Empty.
        ''' </summary>
        Public Sub New(ByVal action As Enum_Action)
            iAction = action
        End Sub
        Public Sub New(ByVal action As Enum_Action, ByVal recNo As Guid)
            iAction = action
            Me.RecNo = recNo
        End Sub
    End Class
    Public Delegate Sub GuidNoteActionEventHandler(ByVal sender As Object, ByVal e As GuidNoteActionEventArgs)

    Public Class GetFilterStringEventArgs
        Inherits EventArgs
        Public FilterString As String
        ''' <summary>
        ''' The filter text passes from the raiser to the handler through the public FilterString
        ''' field.
        ''' </summary>
        Public Sub New(ByVal filter As String)
            FilterString = filter
        End Sub
    End Class
    Public Delegate Sub GetFilterStringEventHandler(ByVal sender As Object, ByVal e As GetFilterStringEventArgs)

    Public Class GetFindStringEventArgs
        Inherits EventArgs
        Public FindString As String
        ''' <summary>
        ''' FindRecNo is not set by the constructor and stays Nothing until something fills it, so
        ''' code reading the result must check for Nothing before indexing the array.
        ''' </summary>
        Public FindRecNo() As Integer
        Public Sub New(ByVal find As String)
            FindString = find
        End Sub
    End Class
    Public Delegate Sub GetFindStringEventHandler(ByVal sender As Object, ByVal e As GetFindStringEventArgs)

    Public Class GetGuidFindStringEventArgs
        Inherits EventArgs
        Public FindString As String
        Public FindRecNo() As Guid
        Public Sub New(ByVal find As String)
            FindString = find
        End Sub
    End Class
    Public Delegate Sub GetGuidFindStringEventHandler(ByVal sender As Object, ByVal e As GetGuidFindStringEventArgs)

    Public Class MoveToRecordEventArgs
        Inherits EventArgs
        Public MoveButton As Enum_MoveButton
        Public RecNo As Integer
        Public RecID As String
        ''' <summary>
        ''' recID is optional and defaults to the empty string, so a move made by button and number
        ''' alone carries an empty RecID.
        ''' </summary>
        Public Sub New(ByVal button As Enum_MoveButton, ByVal recNo As Integer, Optional ByVal recID As String = "")
            MoveButton = button
            Me.RecNo = recNo
            Me.RecID = recID
        End Sub
    End Class
    Public Delegate Sub MoveToRecordEventHandler(ByVal sender As Object, ByVal e As MoveToRecordEventArgs)

    Public Class MoveToGuidRecordEventArgs
        Inherits EventArgs
        Public MoveButton As Enum_MoveButton
        Public RecNo As Guid
        Public RecID As String
        ''' <summary>
        ''' Works like MoveToRecordEventArgs, except that the record number is a Guid.
        ''' </summary>
        Public Sub New(ByVal button As Enum_MoveButton, ByVal recNo As Guid, Optional ByVal recID As String = "")
            MoveButton = button
            Me.RecNo = recNo
            Me.RecID = recID
        End Sub
    End Class
    Public Delegate Sub MoveToGuidRecordEventHandler(ByVal sender As Object, ByVal e As MoveToGuidRecordEventArgs)

    Public Class RefreshClassEventArgs
        Inherits EventArgs
        ''' <summary>
        ''' oClass is typed as Object, so a handler must cast it to the class it expects before
        ''' using it.
        ''' </summary>
        Public oClass As Object
        Public Sub New(ByVal o As Object)
            oClass = o
        End Sub
    End Class
    Public Delegate Sub RefreshClassEventHandler(ByVal sender As Object, ByVal e As RefreshClassEventArgs)
End Namespace
