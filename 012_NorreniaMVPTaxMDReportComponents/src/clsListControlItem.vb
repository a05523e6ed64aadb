Option Strict On
Option Explicit On

Public Class clsListControlItem
    Implements IListControlItem

#Region "Member Variables"
    Private mDisplayText As String = String.Empty
    Private mValue As String = String.Empty
    Private mVisible As Boolean = True
    Private mItemType As IListControlItem.ItemType
    Private mTag As Object
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Constructor that sets the display text
    ''' </summary>
    Public Sub New(ByVal pDisplayText As String)
        Me.DisplayText = pDisplayText
        mItemType = IListControlItem.ItemType.Selectable
    End Sub

    ''' <summary>
    ''' Constructor that includes the Tag property
    ''' </summary>
    Public Sub New(ByVal pDisplayText As String, ByVal pTag As Object)
        ' A String second argument binds to the (text, value) overload instead of this one, so
        ' a string tag must be passed typed as Object.
        Me.DisplayText = pDisplayText
        Me.Tag = pTag
        mItemType = IListControlItem.ItemType.Selectable
    End Sub

    ''' <summary>
    ''' Constructor that identifies the item as "Visible" (eg can be selected) or "Not Visible" (eg separator)
    ''' </summary>
    Public Sub New(ByVal pDisplayText As String, ByVal pVisible As Boolean)
        ' The kind stays Selectable here, so an item hidden this way is told apart only by
        ' Visible.
        Me.DisplayText = pDisplayText
        mItemType = IListControlItem.ItemType.Selectable
        Me.Visible = pVisible
    End Sub

    ''' <summary>
    ''' Constructor that identifies the type of object. Sets both the value and the display text to the passed value
    ''' </summary>
    Public Sub New(ByVal pDisplayText As String, ByVal pListItemType As IListControlItem.ItemType)
        Me.DisplayText = pDisplayText
        ' Value is left empty, so reading it returns the display text.
        mItemType = pListItemType
    End Sub

    ''' <summary>
    ''' Constructor that sets both a display and a value for the list item
    ''' </summary>
    ''' <param name="pDisplayText">The displayed value</param>
    ''' <param name="pValue">The mapped value for the display value</param>
    Public Sub New(ByVal pDisplayText As String, ByVal pValue As String)
        Me.DisplayText = pDisplayText
        Me.Value = pValue
        mItemType = IListControlItem.ItemType.Selectable
    End Sub

    ''' <summary>
    ''' Constructor that sets both a display and a value for the list item, and identifies the item as "Visible" (eg can be selected) or "Not Visible" (eg separator)
    ''' </summary>
    Public Sub New(ByVal pDisplayText As String, ByVal pValue As String, ByVal pVisible As Boolean)
        Me.DisplayText = pDisplayText
        Me.Value = pValue
        mItemType = IListControlItem.ItemType.Selectable
        Me.Visible = pVisible
    End Sub

    ''' <summary>
    ''' Constructor that sets both a display and a value for the list item, and identifies the type of object
    ''' </summary>
    Public Sub New(ByVal pDisplayText As String, ByVal pValue As String, ByVal pListItemType As IListControlItem.ItemType)
        Me.DisplayText = pDisplayText
        Me.Value = pValue
        mItemType = pListItemType
    End Sub
#End Region

#Region "Properties"
    Public Property DisplayText() As String Implements IListControlItem.DisplayText
        Get
            Return mDisplayText
        End Get
        Set(ByVal Value As String)
            ' Trailing spaces are cut off. Passing Nothing throws NullReferenceException
            ' because TrimEnd is called on it.
            mDisplayText = Value.TrimEnd
        End Set
    End Property

    ''' <summary>
    ''' Only the constructors set the kind, so it cannot change afterwards.
    ''' </summary>
    Public ReadOnly Property ListItemType() As IListControlItem.ItemType Implements IListControlItem.ListItemType
        Get
            Return mItemType
        End Get
    End Property

    Public Property Tag() As Object
        Get
            Return mTag
        End Get
        Set(ByVal Value As Object)
            mTag = Value
        End Set
    End Property

    Public Property Value() As String
        Get
            Dim liValue As String = mValue
            ' A stored value that is empty, including one that was only spaces before
            ' trimming, reads back as the display text. For example, display "Cash" with value
            ' "   " returns "Cash".
            If liValue = String.Empty Then
                liValue = mDisplayText
            End If
            Return liValue
        End Get
        Set(ByVal Value As String)
            ' The value is trimmed the same way, so a value of only spaces is stored as empty
            ' and falls back to the display text.
            mValue = Value.TrimEnd
        End Set
    End Property

    Public Property Visible() As Boolean
        Get
            Return mVisible
        End Get
        Set(ByVal Value As Boolean)
            mVisible = Value
        End Set
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' List controls show this text, so Value and Tag never appear on screen.
    ''' </summary>
    Public Overrides Function toString() As String
        Return DisplayText
    End Function
#End Region

End Class
