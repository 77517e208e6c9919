''' <summary>
''' Declares a row-count query plus reload and save-on-exit operations that implementers must
''' provide.
''' </summary>
Public Interface SentItemsInterface
    Function getRowCount() As Integer
    Sub reload()
    Sub SaveOnExit()
End Interface
