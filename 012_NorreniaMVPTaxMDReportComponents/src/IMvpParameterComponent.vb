Imports Norrenia.MVPTax.MD.ReportLib

''' <summary>
''' Contract for report filter components that contribute SQL filter text, report parameters or
''' both.
''' </summary>
Public Interface IMvpParameterComponent
    '/ <summary>
    '/ Parameters will be generated at report creation.
    '/ </summary>
    Property Parameters() As ReportParameters

    '/ <summary>
    '/ Called when sql is to be created.
    '/ Reponsible for generating parameters with appropriate parameter text.
    '/ At least one parameter must be associated with the component.
    '/ </summary>
    '/ <returns>data filter</returns>
    Function GetSql() As String

    '/ <returns>true if parameters will be returned, else false</returns>
    Function ReturnsParameters() As Boolean

    '/ <returns>true if sql will be returned, else false</returns>
    Function ReturnsSql() As Boolean

    ''' <summary>
    ''' Exposes the component as a UserControl so a host form can place it.
    ''' </summary>
    Function GetBase() As UserControl

End Interface
