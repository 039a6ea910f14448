' View contract for binding, refreshing, focusing and setting the cursor of the inventory view.
Option Explicit On
Public Interface ISerializedInventory

    Sub bindData()
    Overloads Sub refreshBindData()
    Sub setFocus()
    Sub SetCursor(theCursor As Windows.Forms.Cursor)

End Interface
