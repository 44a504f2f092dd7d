''' <summary>
''' Holds merge_columns, whose body is empty, so calling it does nothing.
''' </summary>
Module mprocedures

    Sub merge_columns()

    End Sub
End Module
