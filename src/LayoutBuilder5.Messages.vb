' Fills a fixed-size string array with messages looked up by numeric id, choosing which ids go
' into which slots from a test type and an option selection. BuildMessages decides the slot layout
' and calls GetMessage for each text. GetMessage turns each id into a StringTable resource key
' through one large Select Case. After setting its own slots, BuildMessages hands the array to
' FillOptionLabels. Slots that no branch here assigns stay Nothing unless FillOptionLabels sets
' them.
Partial Module LayoutBuilder5

    ''' <summary>
    ''' count and messages are ByRef, so both are overwritten and any array the caller passed in is
    ''' replaced. testType picks the text for slot 1. selected is compared against firstOption and
    ''' secondOption at run time, and the variant for the matching option decides whether slots 8
    ''' and 9 are filled.
    ''' </summary>
    Public Sub BuildMessages(ByVal testType As Integer, ByVal selected As Integer, ByVal firstOption As Integer, ByVal secondOption As Integer, ByVal firstVariant As Integer, ByVal secondVariant As Integer, ByVal startIndex As Integer, ByRef count As Integer, ByRef messages() As String)
        ' count is also the ReDim upper bound, so the array has 26 slots, indices 0 through 25; a
        ' caller looping 0 To count - 1 would miss slot 25.
        count = 25
        ' ReDim without Preserve builds a fresh array whose elements all start as Nothing, which
        ' is why any slot skipped below reads as Nothing.
        ReDim messages(count)
        ' Slot 0 gets message id 0 on every call, whatever the other arguments are.
        messages(0) = GetMessage(0)
        ' testType 0 to 5 maps to message ids 90 to 95 by adding 90; for example, testType 3 gives
        ' GetMessage(93). Any other value matches no case and leaves slot 1 Nothing.
        Select Case (testType)
            Case 0
                messages(1) = GetMessage(90)
            Case 1
                messages(1) = GetMessage(91)
            Case 2
                messages(1) = GetMessage(92)
            Case 3
                messages(1) = GetMessage(93)
            Case 4
                messages(1) = GetMessage(94)
            Case 5
                messages(1) = GetMessage(95)
        End Select
        ' The cases are variables, so they are tested in order. If firstOption equals
        ' secondOption, the first branch always wins and the second never runs. A selected value
        ' that matches neither leaves slots 6 through 9 Nothing.
        Select Case (selected)
            Case firstOption
                messages(6) = GetMessage(200)
                ' Under the first option, variants 0, 2 and 3 put id 300 in slot 8, and only
                ' variant 2 also puts id 304 in slot 9. Variant 1, or any value other than 0, 2 or
                ' 3, leaves slots 8 and 9 empty.
                Select Case (firstVariant)
                    Case 0
                        messages(8) = GetMessage(300)
                    Case 2
                        messages(8) = GetMessage(300)
                        messages(9) = GetMessage(304)
                    Case 3
                        messages(8) = GetMessage(300)
                End Select
            ' The second option fills two slots, 6 and 7, where the first option fills only slot
            ' 6.
            Case secondOption
                messages(6) = GetMessage(201)
                messages(7) = GetMessage(202)
                ' Every variant from 0 to 4 sets slot 8 to id 300, and variants 2 and 4 add id 304
                ' in slot 9. For example, secondVariant 4 leaves slots 6, 7, 8 and 9 all set.
                ' Values outside 0 to 4 leave slots 8 and 9 Nothing.
                Select Case (secondVariant)
                    Case 0
                        messages(8) = GetMessage(300)
                    Case 1
                        messages(8) = GetMessage(300)
                    Case 2
                        messages(8) = GetMessage(300)
                        messages(9) = GetMessage(304)
                    Case 3
                        messages(8) = GetMessage(300)
                    Case 4
                        messages(8) = GetMessage(300)
                        messages(9) = GetMessage(304)
                End Select
        End Select
        ' Runs last, so it receives the array with the slots above already set, along with the
        ' constants 0 and 24 and startIndex. This method never touches slots 2 to 5 or 10 to 25,
        ' so any text they hold can only come from FillOptionLabels.
        FillOptionLabels(0, startIndex, 24, messages)

    End Sub
    ''' <summary>
    ''' Returns StringTable.GetResourceString for the key that matches the id. Ids come in blocks
    ''' with gaps: 0 to 24, 90 to 95, 100 to 102, 200 to 202, 300 to 304, 400 to 423, 500 to 504,
    ''' 600 to 635 and 700 to 710. An id without a case, such as 1, 2, 15 or 417, assigns nothing,
    ''' so the function returns Nothing instead of raising an error.
    ''' </summary>
    Function GetMessage(ByVal id As Integer) As String
        ' Matching uses exact values only and there is no Case Else. Keys are literal values
        ' passed straight through, not derived from the id, so each new id needs its own case.
        Select Case (id)
            ' Id 0 is the message BuildMessages always places in slot 0.
            Case 0
                GetMessage = StringTable.GetResourceString(154765)
            Case 3
                GetMessage = StringTable.GetResourceString(1195971)
            Case 4
                GetMessage = StringTable.GetResourceString(1196066)
            Case 5
                GetMessage = StringTable.GetResourceString(111)
            Case 6
                GetMessage = StringTable.GetResourceString(1196165)
            Case 7
                GetMessage = StringTable.GetResourceString(1196266)
            Case 8
                GetMessage = StringTable.GetResourceString(1196341)
            Case 9
                GetMessage = StringTable.GetResourceString(1196430)
            Case 10
                GetMessage = StringTable.GetResourceString(1196505)
            Case 11
                GetMessage = StringTable.GetResourceString(1196594)
            Case 12
                GetMessage = StringTable.GetResourceString(1196669)
            Case 13
                GetMessage = StringTable.GetResourceString(1196758)
            Case 14
                GetMessage = StringTable.GetResourceString(1196853)
            Case 16
                GetMessage = StringTable.GetResourceString(1196952)
            Case 17
                GetMessage = StringTable.GetResourceString(1197063)
            Case 18
                GetMessage = StringTable.GetResourceString(1197138)
            ' Ids 19 and 20 use the same keys as ids 13 and 14, so they return the same texts;
            ' editing the key on one of a pair does not change the other.
            Case 19
                GetMessage = StringTable.GetResourceString(1196758)
            Case 20
                GetMessage = StringTable.GetResourceString(1196853)
            Case 21
                GetMessage = StringTable.GetResourceString(1197227)
            Case 22
                GetMessage = StringTable.GetResourceString(1197304)
            Case 23
                GetMessage = StringTable.GetResourceString(1197395)
            Case 24
                GetMessage = StringTable.GetResourceString(1197472)
            ' Ids 90 to 95 are the ones BuildMessages chooses for slot 1 from testType.
            Case 90
                GetMessage = StringTable.GetResourceString(1197563)
            Case 91
                GetMessage = StringTable.GetResourceString(1197895)
            Case 92
                GetMessage = StringTable.GetResourceString(1198217)
            Case 93
                GetMessage = StringTable.GetResourceString(1198549)
            Case 94
                GetMessage = StringTable.GetResourceString(1198885)
            Case 95
                GetMessage = StringTable.GetResourceString(1199229)
            Case 100
                GetMessage = StringTable.GetResourceString(1199679)
            Case 101
                GetMessage = StringTable.GetResourceString(1199943)
            Case 102
                GetMessage = StringTable.GetResourceString(1200201)
            ' BuildMessages uses ids 200 to 202 for slots 6 and 7: 200 for the first option, and
            ' 201 and 202 for the second.
            Case 200
                GetMessage = StringTable.GetResourceString(1200389)
            Case 201
                GetMessage = StringTable.GetResourceString(1200663)
            Case 202
                GetMessage = StringTable.GetResourceString(1200999)
            ' From ids 300 to 304, BuildMessages uses only 300, for slot 8, and 304, for slot 9.
            Case 300
                GetMessage = StringTable.GetResourceString(1201082)
            Case 301
                GetMessage = StringTable.GetResourceString(1201288)
            Case 302
                GetMessage = StringTable.GetResourceString(1201520)
            Case 303
                GetMessage = StringTable.GetResourceString(1201694)
            Case 304
                GetMessage = StringTable.GetResourceString(1201805)
            Case 400
                GetMessage = StringTable.GetResourceString(1202099)
            Case 401
                GetMessage = StringTable.GetResourceString(1202271)
            Case 402
                GetMessage = StringTable.GetResourceString(1202495)
            Case 403
                GetMessage = StringTable.GetResourceString(1202721)
            Case 404
                GetMessage = StringTable.GetResourceString(1203213)
            Case 405
                GetMessage = StringTable.GetResourceString(1203725)
            Case 406
                GetMessage = StringTable.GetResourceString(1203873)
            Case 407
                GetMessage = StringTable.GetResourceString(1204021)
            Case 408
                GetMessage = StringTable.GetResourceString(1204181)
            Case 409
                GetMessage = StringTable.GetResourceString(1204341)
            Case 410
                GetMessage = StringTable.GetResourceString(1204489)
            Case 411
                GetMessage = StringTable.GetResourceString(1204905)
            Case 412
                GetMessage = StringTable.GetResourceString(1205319)
            Case 413
                GetMessage = StringTable.GetResourceString(1205436)
            Case 414
                GetMessage = StringTable.GetResourceString(1205553)
            Case 415
                GetMessage = StringTable.GetResourceString(1205685)
            Case 416
                GetMessage = StringTable.GetResourceString(1205817)
            ' Ids 417 to 419 have no case, so the 400 block splits into 400 to 416 and 420 to 423,
            ' and the missing ids return Nothing.
            Case 420
                GetMessage = StringTable.GetResourceString(1205963)
            Case 421
                GetMessage = StringTable.GetResourceString(1206074)
            Case 422
                GetMessage = StringTable.GetResourceString(1206216)
            Case 423
                GetMessage = StringTable.GetResourceString(1206327)
            Case 500
                GetMessage = StringTable.GetResourceString(1206469)
            Case 501
                GetMessage = StringTable.GetResourceString(1206592)
            Case 502
                GetMessage = StringTable.GetResourceString(1206776)
            Case 503
                GetMessage = StringTable.GetResourceString(1206897)
            Case 504
                GetMessage = StringTable.GetResourceString(1207031)
            Case 600
                GetMessage = StringTable.GetResourceString(1207209)
            Case 601
                GetMessage = StringTable.GetResourceString(1207369)
            Case 602
                GetMessage = StringTable.GetResourceString(1207691)
            Case 603
                GetMessage = StringTable.GetResourceString(1207991)
            Case 604
                GetMessage = StringTable.GetResourceString(1208245)
            Case 605
                GetMessage = StringTable.GetResourceString(1208487)
            Case 606
                GetMessage = StringTable.GetResourceString(1208787)
            Case 607
                GetMessage = StringTable.GetResourceString(1209019)
            Case 608
                GetMessage = StringTable.GetResourceString(1209321)
            Case 609
                GetMessage = StringTable.GetResourceString(1209555)
            Case 610
                GetMessage = StringTable.GetResourceString(1209861)
            Case 611
                GetMessage = StringTable.GetResourceString(1210073)
            Case 612
                GetMessage = StringTable.GetResourceString(1210345)
            Case 613
                GetMessage = StringTable.GetResourceString(1210619)
            Case 614
                GetMessage = StringTable.GetResourceString(1210915)
            Case 615
                GetMessage = StringTable.GetResourceString(1211257)
            Case 616
                GetMessage = StringTable.GetResourceString(1211601)
            Case 617
                GetMessage = StringTable.GetResourceString(1211923)
            Case 618
                GetMessage = StringTable.GetResourceString(1212213)
            Case 619
                GetMessage = StringTable.GetResourceString(1212645)
            Case 620
                GetMessage = StringTable.GetResourceString(1213081)
            Case 621
                GetMessage = StringTable.GetResourceString(1213547)
            Case 622
                GetMessage = StringTable.GetResourceString(1214017)
            Case 623
                GetMessage = StringTable.GetResourceString(1214173)
            Case 624
                GetMessage = StringTable.GetResourceString(1214487)
            Case 625
                GetMessage = StringTable.GetResourceString(1214781)
            Case 626
                GetMessage = StringTable.GetResourceString(1215161)
            ' Ids 627 to 629 have no case and return Nothing, so the 600 block continues at 630.
            Case 630
                GetMessage = StringTable.GetResourceString(1215503)
            Case 631
                GetMessage = StringTable.GetResourceString(1215655)
            Case 632
                GetMessage = StringTable.GetResourceString(1215953)
            Case 633
                GetMessage = StringTable.GetResourceString(1216309)
            Case 634
                GetMessage = StringTable.GetResourceString(1216529)
            Case 635
                GetMessage = StringTable.GetResourceString(1216819)
            Case 700
                GetMessage = StringTable.GetResourceString(1217167)
            Case 701
                GetMessage = StringTable.GetResourceString(1217363)
            Case 702
                GetMessage = StringTable.GetResourceString(1217931)
            Case 703
                GetMessage = StringTable.GetResourceString(1218056)
            Case 704
                GetMessage = StringTable.GetResourceString(1218284)
            Case 705
                GetMessage = StringTable.GetResourceString(1218496)
            Case 706
                GetMessage = StringTable.GetResourceString(1218688)
            Case 707
                GetMessage = StringTable.GetResourceString(1218779)
            Case 708
                GetMessage = StringTable.GetResourceString(1218870)
            Case 709
                GetMessage = StringTable.GetResourceString(1219224)
            ' Id 710 is the highest id with a case; any larger id returns Nothing.
            Case 710
                GetMessage = StringTable.GetResourceString(1219436)
        End Select

    End Function

End Module
