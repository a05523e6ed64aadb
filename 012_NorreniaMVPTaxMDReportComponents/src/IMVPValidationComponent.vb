''' <summary>
''' Lets callers check a component's input before they use its values.
''' </summary>
Public Interface IMvpValidationComponent
    '/ <returns>true - if data is valid, else false</returns>
    Function ValidateInput() As Boolean
End Interface
