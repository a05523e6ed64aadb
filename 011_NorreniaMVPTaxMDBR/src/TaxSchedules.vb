''' <summary>
''' Holds one tax schedule entry as named values in the inherited mColProperties collection, which
''' the constructor seeds. Each key has a typed property that marks HasChanged only when an
''' assignment changes the stored value. IsNewClicked is a separate flag in a private field:
''' construction sets it True, and Dispose sets it False before handing off to the base Dispose.
''' </summary>
Public Class TaxSchedules
    Inherits Base
    Private _IsNewClicked As Boolean
    Private _IsSaveClicked As Boolean
    Private _IsDeleteClicked As Boolean

    Public Sub New()
        msOBJECTNAME = "TaxSchedules"
        ' Effective dating here is keyed by "TaxYear", where TaxDetailLine uses "Date".
        msEffectiveDating = "TaxYear"
        ' The flag is set through its property before any InitializeProperty call. Because it
        ' lives outside mColProperties, it never affects HasChanged.
        Me.IsNewClicked = True
        Me.InitializeProperty("id", 0, "mtaxschedulesid")
        Me.InitializeProperty("begtaxyear", 0, "mbegtaxyear")
        Me.InitializeProperty("endtaxyear", 0, "mendtaxyear")
        Me.InitializeProperty("taxschedule", 0, "mtaxschedule")
        Me.InitializeProperty("eventtype", 0, "meventtype")
        Me.InitializeProperty("daystobilldate", 0, "mdaystobilldate")
        Me.InitializeProperty("duedays", 0, "mduedays")
        Me.InitializeProperty("daystoend", 0, "mdaystoend")
        Me.InitializeProperty("billtype", 0, "mbilltype")
        Me.InitializeProperty("propertytype", 0, "mpropertytype")
        ' This is the only key not seeded with 0. It starts from dtNow, and the scheduledate
        ' property reads and compares it as a Date.
        Me.InitializeProperty("scheduledate", dtNow, "mscheduledate")
    End Sub

    ''' <summary>
    ''' Clears IsNewClicked first, then defers to the base class for the rest of the disposal.
    ''' </summary>
    Public Overrides Sub Dispose()
        Me.IsNewClicked = False
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Plain field access with no change check, so toggling this flag never sets HasChanged.
    ''' </summary>
    Public Property IsNewClicked() As Boolean
        Get
            Return Me._IsNewClicked
        End Get
        Set(ByVal value As Boolean)
            Me._IsNewClicked = value
        End Set
    End Property
    ''' <summary>
    ''' Unlike the id property on TaxDetailLine, this id setter compares first. Replacing 3 with 4
    ''' sets HasChanged and stores 4, while assigning 3 again leaves everything alone.
    ''' </summary>
    Public Property taxschedulesid() As Integer
        Get
            Return mColProperties.Item("id")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("id") <> Value Then
                HasChanged = True
                mColProperties.Item("id") = Value
            End If
        End Set
    End Property
    Public Property propertytype() As Integer
        Get
            Return mColProperties.Item("propertytype")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("propertytype") <> Value Then
                HasChanged = True
                mColProperties.Item("propertytype") = Value
            End If
        End Set
    End Property
    Public Property taxschedule() As Integer
        Get
            Return mColProperties.Item("taxschedule")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("taxschedule") <> Value Then
                HasChanged = True
                mColProperties.Item("taxschedule") = Value
            End If
        End Set
    End Property
    Public Property eventtype() As Integer
        Get
            Return mColProperties.Item("eventtype")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("eventtype") <> Value Then
                HasChanged = True
                mColProperties.Item("eventtype") = Value
            End If
        End Set
    End Property
    Public Property daystobilldate() As Integer
        Get
            Return mColProperties.Item("daystobilldate")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("daystobilldate") <> Value Then
                HasChanged = True
                mColProperties.Item("daystobilldate") = Value
            End If
        End Set
    End Property
    Public Property duedays() As Integer
        Get
            Return mColProperties.Item("duedays")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("duedays") <> Value Then
                HasChanged = True
                mColProperties.Item("duedays") = Value
            End If
        End Set
    End Property
    Public Property daystoend() As Integer
        Get
            Return mColProperties.Item("daystoend")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("daystoend") <> Value Then
                HasChanged = True
                mColProperties.Item("daystoend") = Value
            End If
        End Set
    End Property
    Public Property billtype() As Integer
        Get
            Return mColProperties.Item("billtype")
        End Get
        Set(ByVal Value As Integer)
            If mColProperties.Item("billtype") <> Value Then
                HasChanged = True
                mColProperties.Item("billtype") = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Dates are compared whole with &lt;&gt;, so an assignment that differs only in time of day
    ''' still counts as a change and sets HasChanged.
    ''' </summary>
    Public Property scheduledate() As Date
        Get
            Return mColProperties.Item("scheduledate")
        End Get
        Set(ByVal Value As Date)
            If mColProperties.Item("scheduledate") <> Value Then
                HasChanged = True
                mColProperties.Item("scheduledate") = Value
            End If
        End Set
    End Property


End Class
