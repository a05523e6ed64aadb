''' <summary>
''' Holds one application function row for lookup, together with the name and description of its
''' function group, as keyed entries in Base's property collection. DefineBase registers each field
''' with its default, and the typed properties read and write those entries by the same key. Of
''' these setters, only functionGroupId marks the object changed, and only when the new value
''' differs. colAppFunction is a separate collection that this class stores but never fills.
''' </summary>
Public Class AppFunction_Lookup_TBD
    Inherits Base


    Private mcolAppFunction As Collection

    Private Sub DefineBase()

        msOBJECTNAME = "AppFunction_Lookup_TBD"
        msEffectiveDating = "Date"
        initializeProperty("appFunctionId", 0)
        initializeProperty("name", 0)
        initializeProperty("label", "")
        initializeProperty("desc", 0)
        initializeProperty("orderNum", 0)
        initializeProperty("comment", "")
        initializeProperty("functionGroupId", "")
        initializeProperty("FuncGName", "")
        initializeProperty("FuncGDesc", "")


    End Sub
    Public Property FuncGName() As String
        Get
            FuncGName = mColProperties.Item("FuncGName")
        End Get
        Set(ByVal Value As String)

            mColProperties.Item("FuncGName") = Value

        End Set
    End Property
    Public Property FuncGDesc() As String
        Get
            FuncGDesc = mColProperties.Item("FuncGDesc")
        End Get
        Set(ByVal Value As String)

            mColProperties.Item("FuncGDesc") = Value

        End Set
    End Property

    Public Property functionGroupId() As String
        Get
            functionGroupId = mColProperties.Item("functionGroupId")

        End Get
        Set(ByVal Value As String)


            ' Comparing before storing means that writing back the same value leaves hasChanged as
            ' it was.
            If mColProperties.Item("functionGroupId") <> Value Then
                hasChanged = True
            End If
            mColProperties.Item("functionGroupId") = Value

        End Set
    End Property

    Public Property colAppFunction() As Collection
        Get
            colAppFunction = mcolAppFunction
        End Get
        Set(ByVal Value As Collection)
            mcolAppFunction = Value
        End Set
    End Property

End Class
