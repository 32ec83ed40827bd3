''' <summary>
''' Contract for time study entry screens; no member returns a value.
''' </summary>
Public Interface ITimeStudyEntry

    Sub PrepareToClose()
    Sub BindData()
    Sub SetFocus()
    ''' <summary>
    ''' One member switches both ways, chosen by value.
    ''' </summary>
    Sub MakeReadOnly(ByVal value As Boolean)
    Sub refreshBindata()
    Sub SetCursor(ByVal theCursor As System.Windows.Forms.Cursor)

End Interface
