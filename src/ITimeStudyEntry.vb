''' <summary>
''' The time study entry screen as its presenter drives it.
''' </summary>
Public Interface ITimeStudyEntry

    Sub PrepareToClose()
    Sub BindData()
    Sub SetFocus()
    ''' <summary>
    ''' True makes the screen read-only; False lets it be edited.
    ''' </summary>
    Sub MakeReadOnly(ByVal value As Boolean)
    Sub refreshBindata()
    Sub SetCursor(ByVal theCursor As System.Windows.Forms.Cursor)

End Interface
