' Adds a private enumeration of thirty-four status codes to the partial PowerCalculator4 module,
' visible only inside that module.
Partial Module PowerCalculator4

    ''' <summary>
    ''' No member sets a value, so they take Integer values 0 through 33 in order, and inserting or
    ''' reordering members shifts every later value.
    ''' </summary>
    Private Enum StatusCode
        Value00
        Value01
        Value02
        Value03
        Value04
        Value05
        Value06
        Value07
        Value08
        Value09
        Value10
        Value11
        Value12
        Value13
        Value14
        Value15
        Value16
        Value17
        Value18
        Value19
        Value20
        Value21
        Value22
        Value23
        Value24
        Value25
        Value26
        Value27
        Value28
        Value29
        Value30
        Value31
        Value32
        Value33
    End Enum

End Module
