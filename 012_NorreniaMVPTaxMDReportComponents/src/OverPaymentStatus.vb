''' <summary>
''' Assembly-internal overpayment status codes whose values run from 33100 to 33106, listed out of
''' numeric order.
''' </summary>
Friend Enum OverPaymentStatus

    RefundApproved = 33101
    RefundAvailable = 33100
    RefundProcessed = 33102
    FuturePayment = 33103
    RefundDistributed = 33104
    RefundVoided = 33105
    Conversion = 33106

End Enum
