' Declares a private Integer enumeration with thirty-six members, Mode0 through Mode35, each named
' after its own value, for use only inside the PowerAnalysis module.
Option Strict Off
Option Explicit On


Imports VB = Microsoft.VisualBasic
Imports NCSS1
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win
Imports NsDialogs
Imports Microsoft.VisualBasic.Compatibility

Partial Module PowerAnalysis

    ''' <summary>
    ''' With Option Strict off, Integers convert to Mode implicitly and are not checked against the
    ''' 0 to 35 range.
    ''' </summary>
    Private Enum Mode As Integer
        Mode0 = 0
        Mode1 = 1
        Mode2 = 2
        Mode3 = 3
        Mode4 = 4
        Mode5 = 5
        Mode6 = 6
        Mode7 = 7
        Mode8 = 8
        Mode9 = 9
        Mode10 = 10
        Mode11 = 11
        Mode12 = 12
        Mode13 = 13
        Mode14 = 14
        Mode15 = 15
        Mode16 = 16
        Mode17 = 17
        Mode18 = 18
        Mode19 = 19
        Mode20 = 20
        Mode21 = 21
        Mode22 = 22
        Mode23 = 23
        Mode24 = 24
        Mode25 = 25
        Mode26 = 26
        Mode27 = 27
        Mode28 = 28
        Mode29 = 29
        Mode30 = 30
        Mode31 = 31
        Mode32 = 32
        Mode33 = 33
        Mode34 = 34
        ''' <summary>
        ''' Every value is assigned explicitly, so adding members here leaves existing numbers
        ''' unchanged.
        ''' </summary>
        Mode35 = 35
    End Enum

End Module
