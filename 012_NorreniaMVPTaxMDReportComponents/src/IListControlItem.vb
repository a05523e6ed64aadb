''' <summary>
''' Implementations tell a list control how to show each entry and whether users may move it.
''' </summary>
Public Interface IListControlItem

    '/ <summary>
    '/ Defines how to display list items.
    '/ Selectable - items will appear in the selected box and
    '/ can be moved to the nonselected box.  This represents real data only.
    '/ NonSelectable - items will appear in the selected box and cannot be removed.
    '/ </summary>
    Enum ItemType
        Selectable
        NonSelectable
    End Enum
    '/ <returns>enumerated value</returns>
    ReadOnly Property ListItemType() As ItemType

    '/ <returns>text to be displayed</returns>
    Property DisplayText() As String

End Interface
