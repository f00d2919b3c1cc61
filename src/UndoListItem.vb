''' <summary>
''' One entry of the undo and redo lists, and the buffer (frmLogFrame.UndoBuffer) in which a change
''' is gathered before it is recorded. Guid and ObjectType (a LogFrame.ObjectTypes value) name the
''' changed object, PropertyName its changed property ("" for an add or remove of the whole object
''' in Parent at Index), ActionIndex the kind of change (-1: nothing pending). Item is the label
''' shown in the undo and redo drop-downs.
''' </summary>
Public Class UndoListItem

    ''' <summary>
    ''' Unlike the Guid of TargetGroup or VerificationSource, this is a plain field: nothing is
    ''' generated on read, so it stays Guid.Empty until set.
    ''' </summary>
    Private objGuid As Guid
    Private intObjectType As Integer
    Private strItem As String
    ''' <summary>
    ''' Starts at -1, the StartBuffer code of eUndoActionList, so a freshly made item reads as
    ''' nothing pending until an action is given.
    ''' </summary>
    Private intActionIndex As Integer = -1
    ''' <summary>
    ''' Held as Object because a change may store an RTF string, an amount, a whole object or a list
    ''' of objects; a deletion leaves NewValue Nothing.
    ''' </summary>
    Private objOldValue As Object
    Private objNewValue As Object
    Private boolIsRtf As Boolean
    Private strPropertyName As String
    ''' <summary>
    ''' Held as Object, so the undo handler must cast it to the collection type it expects before
    ''' putting OldValue back at Index.
    ''' </summary>
    Private objParent As Object
    Private intIndex As Integer
    Private intIncludeNext As Integer

    ''' <summary>
    ''' Leaves every field at its default, ActionIndex included at -1, for an item whose values are
    ''' set afterwards through the properties.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Copies each argument through its property without checks, so an explicit actionIndex
    ''' replaces the -1 default and any value, even Nothing, is kept as given.
    ''' </summary>
    Public Sub New(ByVal guid As Guid, ByVal objectType As Integer, ByVal item As String, ByVal actionIndex As Integer, _
                   ByVal oldValue As Object, ByVal newValue As Object, ByVal isRtf As Boolean, ByVal propertyName As String, _
                   ByVal parent As Object, ByVal index As Integer, ByVal includeNext As Integer)
        Me.Guid = guid
        Me.ObjectType = objectType
        Me.Item = item
        Me.ActionIndex = actionIndex
        Me.OldValue = oldValue
        Me.NewValue = newValue
        Me.IsRtf = isRtf
        Me.PropertyName = propertyName
        Me.Parent = parent
        Me.Index = index
        Me.IncludeNext = includeNext
    End Sub

    Public Property Guid() As Guid
        Get
            Return objGuid
        End Get
        Set(ByVal value As Guid)
            objGuid = value
        End Set
    End Property

    Public Property ObjectType() As Integer
        Get
            Return intObjectType
        End Get
        Set(ByVal value As Integer)
            intObjectType = value
        End Set
    End Property

    Public Property Item() As String
        Get
            Return strItem
        End Get
        Set(ByVal value As String)
            strItem = value
        End Set
    End Property

    Public Property ActionIndex() As Integer
        Get
            Return intActionIndex
        End Get
        Set(ByVal value As Integer)
            intActionIndex = value
        End Set
    End Property

    Public Property OldValue() As Object
        Get
            Return objOldValue
        End Get
        Set(ByVal value As Object)
            objOldValue = value
        End Set
    End Property

    Public Property NewValue() As Object
        Get
            Return objNewValue
        End Get
        Set(ByVal value As Object)
            objNewValue = value
        End Set
    End Property

    Public Property IsRtf() As Boolean
        Get
            Return boolIsRtf
        End Get
        Set(ByVal value As Boolean)
            boolIsRtf = value
        End Set
    End Property

    Public Property PropertyName() As String
        Get
            Return strPropertyName
        End Get
        Set(ByVal value As String)
            strPropertyName = value
        End Set
    End Property

    Public Property Parent() As Object
        Get
            Return objParent
        End Get
        Set(ByVal value As Object)
            objParent = value
        End Set
    End Property

    Public Property Index() As Integer
        Get
            Return intIndex
        End Get
        Set(ByVal value As Integer)
            intIndex = value
        End Set
    End Property

    Public Property IncludeNext() As Integer
        Get
            Return intIncludeNext
        End Get
        Set(ByVal value As Integer)
            intIncludeNext = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the label, so a list or drop-down that shows its items by ToString displays Item for
    ''' each entry.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Item
    End Function

End Class
