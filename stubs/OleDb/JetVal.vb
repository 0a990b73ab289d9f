' Stand-in for Jet/OleDb handing on to SQLite (Mono.Data.Sqlite): Jet SQL's VAL() function, found by SQLite through its attribute.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' VAL(x) as in Jet SQL: the leading number of the text (spaces skipped, &amp;H/&amp;O read),
    ''' 0 when there is none; NULL gives 0 too.
    ''' </summary>
    <SqliteFunction(Name:="VAL", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class JetVal
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args As Object()) As Object
            Return Val(Convert.ToString(args(0)))
        End Function
    End Class

End Namespace
