Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module BoundaryReport9

    ''' <summary>
    ''' Chooses which report parts to build from the type of the first design only, and passes every
    ''' argument on to BuildTestReport unchanged. If BuildTestReport writes to its ByRef parameters,
    ''' the caller's variables and any later call in this method see those changes.
    ''' </summary>
    Private Sub ProcessDesignSteps(ByRef lookIndex As Integer, ByRef lookCount As Integer, ByRef looks() As DesignModel.LookType, ByRef rowCount As Integer, ByRef sectionMode As Integer, ByRef alpha As Double, ByRef spentFormat As String, ByRef extraFormat As String, ByRef infoFormat As String, ByRef nominalFormat As String, ByRef percentFormat As String, ByRef rowValues() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef heading As PanelObjects.HeType)
        '*****************************************************************************************************************************
        'Part20
        Dim reportPart As Integer
        ' looks must hold at least one element, or this line throws. A GSDesign value outside 1
        ' to 9 matches no case, so no report part is built and the method returns quietly.
        Select Case looks(0).GSDesign
            Case 1 'GEOTEC1
                'check long section
                reportPart = 0
                ' Part 0 is the single standard part, used for types 1, 2, 4, 5, 7 and 8.
                BuildTestReport(reportPart, lookIndex, lookCount, looks, rowCount, sectionMode, alpha, spentFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, heading)
                'manage long section
            Case 2 'cost 106
                'check long section
                reportPart = 0
                BuildTestReport(reportPart, lookIndex, lookCount, looks, rowCount, sectionMode, alpha, spentFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, heading)
                'manage long section
            Case 3 'Maccaferri
                'check long section
                If sectionMode = 0 Then
                    'construction
                    reportPart = 1
                    ' When sectionMode is 0, part 1 is built before part 2. If the calls change
                    ' shared state, the second one sees what the first left behind.
                    BuildTestReport(reportPart, lookIndex, lookCount, looks, rowCount, sectionMode, alpha, spentFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, heading)
                    'small gabion
                    reportPart = 2
                    ' Part 2 is built only when sectionMode is exactly 0.
                    BuildTestReport(reportPart, lookIndex, lookCount, looks, rowCount, sectionMode, alpha, spentFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, heading)
                Else
                    'construction
                    reportPart = 1
                    ' Any non-zero sectionMode, negative rowValues included, gives the construction
                    ' part alone.
                    BuildTestReport(reportPart, lookIndex, lookCount, looks, rowCount, sectionMode, alpha, spentFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, heading)
                End If
                'manage long section
            Case 4 'geofence
                'check long section
                reportPart = 0
                BuildTestReport(reportPart, lookIndex, lookCount, looks, rowCount, sectionMode, alpha, spentFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, heading)
                ''manage long section
            Case 5 'uniter
                'check long section
                reportPart = 0
                BuildTestReport(reportPart, lookIndex, lookCount, looks, rowCount, sectionMode, alpha, spentFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, heading)
                'manage long section
            Case 6 'Paramento dei sacchi
                'check long section
                If sectionMode = 0 Then
                    'construction
                    reportPart = 1
                    ' Same two-part rule as type 3.
                    BuildTestReport(reportPart, lookIndex, lookCount, looks, rowCount, sectionMode, alpha, spentFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, heading)
                    'small gabion
                    reportPart = 2
                    BuildTestReport(reportPart, lookIndex, lookCount, looks, rowCount, sectionMode, alpha, spentFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, heading)
                Else
                    'construction
                    reportPart = 1
                    BuildTestReport(reportPart, lookIndex, lookCount, looks, rowCount, sectionMode, alpha, spentFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, heading)

                End If
                'manage long section
            Case 7 'WBG (RENO)
                'check long section
                reportPart = 0
                BuildTestReport(reportPart, lookIndex, lookCount, looks, rowCount, sectionMode, alpha, spentFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, heading)
                'manage long section
            Case 8 'Terramatt
                'check long section
                reportPart = 0
                BuildTestReport(reportPart, lookIndex, lookCount, looks, rowCount, sectionMode, alpha, spentFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, heading)
                'manage long section
            Case 9 'Occhiali
                'check long section
                If sectionMode = 0 Then
                    'construction
                    reportPart = 1
                    ' Same two-part rule as type 3.
                    BuildTestReport(reportPart, lookIndex, lookCount, looks, rowCount, sectionMode, alpha, spentFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, heading)
                    'small gabion
                    reportPart = 2
                    BuildTestReport(reportPart, lookIndex, lookCount, looks, rowCount, sectionMode, alpha, spentFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, heading)
                Else
                    'construction
                    reportPart = 1
                    BuildTestReport(reportPart, lookIndex, lookCount, looks, rowCount, sectionMode, alpha, spentFormat, extraFormat, infoFormat, nominalFormat, percentFormat, rowValues, rulers, heading)
                End If
                'manage long section

        End Select

    End Sub

End Module
