Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Column widths to use"
    ''' <summary>
    ''' Because this field is Shared, one value serves every frmMain instance. It is declared As
    ''' Object, so the value is a boxed Integer 10, and reading it in arithmetic depends on late
    ''' binding or an explicit conversion such as CInt.
    ''' </summary>
    Private Shared iColumnWidthPadding As Object = 10
#End Region

    ''' <summary>
    ''' Because this flag is Shared, it starts False when the type is first used. Any change is seen
    ''' by every frmMain instance in the process, and both instance and Shared methods read the same
    ''' value.
    ''' </summary>
    Private Shared bEventFileLoaded As Boolean = False
End Class
