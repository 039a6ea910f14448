' View contract the presenter calls to bind data and show validation errors.
Option Explicit On
Option Strict On
Public Interface ISerializedInvHistoryPopUp

    Sub bindData()
    Overloads Sub refreshBindData()
    Sub displayError(errorMessage As String)
End Interface
