Partial Module LayoutBuilder5

    ''' <summary>
    ''' Returns a newly built array of labels for one layout code, with resource-table text at the
    ''' front and blanks after it. The length is fixed per code but differs between codes. It ranges
    ''' from 6 entries (code 600) to 13 entries (codes 106, 303, 304, 501, 502, 702), so callers
    ''' should take the size from the returned array rather than assume one. Each call builds a new
    ''' array, so editing a returned array does not change what a later call returns.
    ''' </summary>
    Public Function GetStringsForCode(ByVal code As Integer) As String()
        ' Only the exact values listed here are recognized. Codes can share part or all of their
        ' contents, but each Case builds its own array, so changing one code's labels never
        ' affects another.
        Select Case code
            ' 11 entries with a label only at slot 0.
            Case 2
                ' bld is declared without a size, so it holds Nothing until the ReDim below
                ' allocates it. In Visual Basic each Case section is its own block scope. That is
                ' why every branch can declare a local named bld without a clash, and no branch
                ' can see another branch's array.
                Dim bld As String()
                ' ReDim takes the upper bound, not the count, so bld(10) gives indices 0 to 10,
                ' eleven entries in all. The same rule applies in every case: ReDim bld(6) yields
                ' seven entries and ReDim bld(12) yields thirteen.
                ReDim bld(10)
                ' The lookup runs every time this branch runs, because nothing in this method
                ' caches its result. Asking for code 2 twice makes two GetResourceString calls and
                ' gives two separate arrays. The value is stored as returned, with no test on it,
                ' so whatever the lookup gives back is exactly what the caller finds at slot 0.
                bld(0) = StringTable.GetResourceString(1219782)
                ' ReDim leaves every slot as Nothing. These explicit "" assignments are what turn
                ' the unused slots into empty strings, and the same holds for every blank slot in
                ' every case below. Dropping one would hand the caller a Nothing element where it
                ' now gets a blank.
                bld(1) = ""
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                bld(10) = ""
                ' Return leaves the function at once, and Visual Basic Select Case never falls
                ' through to the next Case. A matched code therefore never reaches the Return
                ' Nothing after End Select. The same holds for the Return at the end of every
                ' branch.
                Return bld
            ' 12 entries with a label only at slot 0.
            Case 103
                Dim bld As String()
                ' Bound 11 gives 12 entries, one more than code 2, though both carry a single
                ' label. The length of a code's array is set by this bound alone and does not
                ' follow from how many labels it holds.
                ReDim bld(11)
                ' No other code in this method requests this label number, so its text is
                ' reachable only through code 103.
                bld(0) = StringTable.GetResourceString(247586)
                bld(1) = ""
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                bld(10) = ""
                bld(11) = ""
                Return bld
            Case 106
                Dim bld As String()
                ' 13 entries: filled at slots 0 and 2 only.
                ReDim bld(12)
                ' Neither this label nor the one at slot 2 is requested by any other code.
                bld(0) = StringTable.GetResourceString(1219803)
                bld(1) = ""
                ' Slot 1 stays blank between two filled slots, so the labels are not always packed
                ' at the front. A caller that stops reading at the first blank would miss slot 2.
                bld(2) = StringTable.GetResourceString(1219818)
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                bld(10) = ""
                bld(11) = ""
                bld(12) = ""
                Return bld
            ' 12 entries, two filled.
            Case 107
                Dim bld As String()
                ReDim bld(11)
                ' No other code requests either label of code 107. With 12 entries and labels at
                ' slots 0 and 1, slots 2 to 11 are the ten blanks.
                bld(0) = StringTable.GetResourceString(1219845)
                bld(1) = StringTable.GetResourceString(1219862)
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                bld(10) = ""
                bld(11) = ""
                Return bld
            ' 11 entries, two filled. Slot 0 reappears as slot 1 of code 203 and as slot 3 of code
            ' 303.
            Case 200
                Dim bld As String()
                ReDim bld(10)
                bld(0) = StringTable.GetResourceString(247266)
                ' No other code requests the slot-1 number, so code 200 is the only source of this
                ' text.
                bld(1) = StringTable.GetResourceString(1219885)
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                bld(10) = ""
                Return bld
            ' 11 entries, one filled. The slot-0 text here is used as slot 1 by several later
            ' codes, such as 406, 426 and 606.
            Case 201
                Dim bld As String()
                ReDim bld(10)
                bld(0) = StringTable.GetResourceString(247216)
                bld(1) = ""
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                bld(10) = ""
                Return bld
            ' 12 entries with a label only at slot 0. Code 203 starts with the same label.
            Case 202
                Dim bld As String()
                ReDim bld(11)
                ' Twelve entries with one label: the same shape as code 103, but with a different
                ' number at slot 0.
                bld(0) = StringTable.GetResourceString(277655)
                bld(1) = ""
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                bld(10) = ""
                bld(11) = ""
                Return bld
            ' Slot 0 matches code 202, and slot 1 is added. Both arrays have 12 entries.
            Case 203
                Dim bld As String()
                ReDim bld(11)
                bld(0) = StringTable.GetResourceString(277655)
                bld(1) = StringTable.GetResourceString(247266)
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                bld(10) = ""
                bld(11) = ""
                Return bld
            ' 11 entries, three filled. Code 301 reuses slot 0, and code 304 reuses slots 1 and 2
            ' at its slots 3 and 4.
            Case 300
                Dim bld As String()
                ' Bound 10 gives 11 entries, indices 0 to 10. Reading index 11 works for code 202
                ' or 203, but here it raises IndexOutOfRangeException.
                ReDim bld(10)
                bld(0) = StringTable.GetResourceString(1129863)
                bld(1) = StringTable.GetResourceString(1219912)
                bld(2) = StringTable.GetResourceString(1219921)
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                bld(10) = ""
                Return bld
            ' Slot 0 matches code 300. There is one fewer label, and the array has 10 entries
            ' against 300's 11.
            Case 301
                Dim bld As String()
                ReDim bld(9)
                bld(0) = StringTable.GetResourceString(1129863)
                ' No other code uses this slot-1 label, so codes 300 and 301 differ from slot 1
                ' onward, not only in length. Code 300 has two labels after slot 0, and 301 has
                ' one.
                bld(1) = StringTable.GetResourceString(1219934)
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                Return bld
            ' 10 entries, one filled. Code 309 keeps the same slot 0 and adds slot 1.
            Case 302
                Dim bld As String()
                ReDim bld(9)
                bld(0) = StringTable.GetResourceString(1219973)
                bld(1) = ""
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                Return bld
            ' 13 entries, four filled. Code 306 repeats slots 0 to 2 in a shorter array.
            Case 303
                Dim bld As String()
                ReDim bld(12)
                ' Slots 0, 1 and 2 here use numbers that only codes 303 and 306 request. Slot 3 is
                ' the only label that ties code 303 to any code outside that pair.
                bld(0) = StringTable.GetResourceString(1219994)
                bld(1) = StringTable.GetResourceString(1220003)
                bld(2) = StringTable.GetResourceString(124994)
                bld(3) = StringTable.GetResourceString(247266)
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                bld(10) = ""
                bld(11) = ""
                bld(12) = ""
                Return bld
            ' 13 entries, five of them filled, which is the most filled slots of any code. Slots 5
            ' to 12 are blank.
            Case 304
                Dim bld As String()
                ReDim bld(12)
                bld(0) = StringTable.GetResourceString(1220024)
                ' No other code requests this slot-1 number, so its text is reachable through code
                ' 304 alone.
                bld(1) = StringTable.GetResourceString(1220029)
                bld(2) = StringTable.GetResourceString(1220048)
                bld(3) = StringTable.GetResourceString(1219912)
                bld(4) = StringTable.GetResourceString(1219921)
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                bld(10) = ""
                bld(11) = ""
                bld(12) = ""
                Return bld
            ' Code 304's labels without its slot-1 entry, so each later label moves up one place.
            ' The array also shrinks from 13 entries to 9, and callers that index by position see
            ' different text at slots 1 to 3.
            Case 305
                Dim bld As String()
                ReDim bld(8)
                bld(0) = StringTable.GetResourceString(1220024)
                bld(1) = StringTable.GetResourceString(1220048)
                bld(2) = StringTable.GetResourceString(1219912)
                ' A worked example of the shift: index 3 of code 304 holds the 1219912 label, but
                ' index 3 here holds the 1219921 label, which code 304 keeps at index 4. Index 4
                ' here is already blank.
                bld(3) = StringTable.GetResourceString(1219921)
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                Return bld
            ' Slots 0 to 2 match code 303, which has a fourth label at slot 3. This array is 9
            ' entries long against 303's 13.
            Case 306
                Dim bld As String()
                ' Bound 8 gives 9 entries. With labels at slots 0 to 2, the six blanks run from
                ' slot 3 to slot 8.
                ReDim bld(8)
                bld(0) = StringTable.GetResourceString(1219994)
                bld(1) = StringTable.GetResourceString(1220003)
                bld(2) = StringTable.GetResourceString(124994)
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                Return bld
            ' 11 entries, three filled.
            Case 307
                Dim bld As String()
                ReDim bld(10)
                ' No other code requests any of the three labels of code 307, so it shares no text
                ' with the other codes in the 300 range.
                bld(0) = StringTable.GetResourceString(1047082)
                bld(1) = StringTable.GetResourceString(1220069)
                bld(2) = StringTable.GetResourceString(301338)
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                bld(10) = ""
                Return bld
            ' 11 entries, three filled. Slot 1 is shared with code 309.
            Case 308
                Dim bld As String()
                ReDim bld(10)
                ' This slot-0 number also opens codes 304, 305 and 311, so four codes in the 300
                ' range start with the same text.
                bld(0) = StringTable.GetResourceString(1220024)
                bld(1) = StringTable.GetResourceString(1220086)
                ' Slot 2 is requested only by code 308.
                bld(2) = StringTable.GetResourceString(1220101)
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                bld(10) = ""
                Return bld
            ' Code 309 has no label of its own: slot 0 comes from code 302 and slot 1 from code
            ' 308. Its 10-entry length matches 302, not 308, which has 11.
            Case 309
                Dim bld As String()
                ReDim bld(9)
                bld(0) = StringTable.GetResourceString(1219973)
                bld(1) = StringTable.GetResourceString(1220086)
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                Return bld
            ' 10 entries, one filled.
            Case 310
                Dim bld As String()
                ReDim bld(9)
                ' No other code requests this label number.
                bld(0) = StringTable.GetResourceString(205269)
                bld(1) = ""
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                Return bld
            ' 12 entries, three filled.
            Case 311
                Dim bld As String()
                ReDim bld(11)
                bld(0) = StringTable.GetResourceString(1220024)
                ' No other code uses the numbers at slots 1 and 2. Code 311 therefore shares only
                ' its slot-0 label, with codes 304, 305 and 308.
                bld(1) = StringTable.GetResourceString(302865)
                bld(2) = StringTable.GetResourceString(1220120)
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                bld(10) = ""
                bld(11) = ""
                Return bld
            ' 12 entries, two filled. Code 401 reuses slot 0 in a 7-entry array.
            Case 400
                Dim bld As String()
                ReDim bld(11)
                bld(0) = StringTable.GetResourceString(1077856)
                ' This slot-1 label also fills slot 2 of codes 403 and 412. The same text sits at
                ' index 1 here and at index 2 there, so a caller reading by position finds it in
                ' different places.
                bld(1) = StringTable.GetResourceString(100302)
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                bld(10) = ""
                bld(11) = ""
                Return bld
            ' 7 entries, three filled. Slot 1 is also used by codes 502 and 709.
            Case 401
                Dim bld As String()
                ReDim bld(6)
                bld(0) = StringTable.GetResourceString(1077856)
                bld(1) = StringTable.GetResourceString(281129)
                ' No other code requests slot 2. With 7 entries, the four blanks are slots 3 to 6.
                bld(2) = StringTable.GetResourceString(1220161)
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                Return bld
            ' Code 402's labels at slots 0 and 1 recur together in codes 403, 622, 624 and 625,
            ' each built as a separate copy. Of these, only 402 and 403 have 12 entries. Code 620
            ' keeps the slot-0 label but puts a different one at slot 1.
            Case 402
                Dim bld As String()
                ReDim bld(11)
                bld(0) = StringTable.GetResourceString(1220186)
                bld(1) = StringTable.GetResourceString(126301)
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                bld(10) = ""
                bld(11) = ""
                Return bld
            ' Code 402's two labels plus a third at slot 2. Both arrays have 12 entries.
            Case 403
                Dim bld As String()
                ReDim bld(11)
                bld(0) = StringTable.GetResourceString(1220186)
                bld(1) = StringTable.GetResourceString(126301)
                bld(2) = StringTable.GetResourceString(100302)
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                bld(10) = ""
                bld(11) = ""
                Return bld
            ' 10 entries, four filled. Slots 1 and 2 reappear in codes 424 and 633 with a
            ' different slot 0 and slot 3.
            Case 404
                Dim bld As String()
                ReDim bld(9)
                bld(0) = StringTable.GetResourceString(1220191)
                bld(1) = StringTable.GetResourceString(1220196)
                bld(2) = StringTable.GetResourceString(1220207)
                ' Only code 404 requests the numbers at slot 0 and slot 3.
                bld(3) = StringTable.GetResourceString(1220270)
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                Return bld
            ' 10 entries, two filled.
            Case 405
                Dim bld As String()
                ReDim bld(9)
                bld(0) = StringTable.GetResourceString(1220317)
                ' This slot-1 label is among the most reused in the method. It sits at slot 1 of
                ' codes 416, 425, 611, 634 and 708, and at slot 3 of codes 408, 411 and 419.
                bld(1) = StringTable.GetResourceString(1220322)
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                Return bld
            ' Ten entries. No other code requests slot 0. Slot 1 is a shared label, so only slot 0
            ' tells code 406 apart from codes such as 426 or 612.
            Case 406
                Dim bld As String()
                ReDim bld(9)
                bld(0) = StringTable.GetResourceString(1220333)
                bld(1) = StringTable.GetResourceString(247216)
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                Return bld
            ' 7 entries, four filled. Code 410 differs only at slot 0, and code 420 differs only
            ' at slot 2.
            Case 407
                Dim bld As String()
                ReDim bld(6)
                bld(0) = StringTable.GetResourceString(1220338)
                bld(1) = StringTable.GetResourceString(1220343)
                bld(2) = StringTable.GetResourceString(818374)
                ' This slot-3 label is reused widely. It sits at slot 1 of codes 404, 415, 424,
                ' 610, 633 and 707, and at slot 3 of codes 410 and 420.
                bld(3) = StringTable.GetResourceString(1220196)
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                Return bld
            ' 7 entries, four filled. Code 411 differs only at slot 0, and code 419 differs only
            ' at slot 2.
            Case 408
                Dim bld As String()
                ReDim bld(6)
                bld(0) = StringTable.GetResourceString(1220354)
                bld(1) = StringTable.GetResourceString(1220343)
                bld(2) = StringTable.GetResourceString(818374)
                ' Codes 407 and 408 share slots 1 and 2 and differ at slots 0 and 3. The same two
                ' slot-3 numbers swap between codes 410 and 411 and between codes 420 and 419.
                bld(3) = StringTable.GetResourceString(1220322)
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                Return bld
            ' Matches code 407 except at slot 0, which holds 922643. Each code here that opens
            ' with 922643 also carries 1220196: codes 410 and 420 at slot 3, and codes 424 and 610
            ' at slot 1.
            Case 410
                Dim bld As String()
                ReDim bld(6)
                bld(0) = StringTable.GetResourceString(922643)
                bld(1) = StringTable.GetResourceString(1220343)
                bld(2) = StringTable.GetResourceString(818374)
                bld(3) = StringTable.GetResourceString(1220196)
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                Return bld
            ' Matches code 408 except at slot 0, which holds 922648. Each code here that opens
            ' with 922648 also carries 1220322: codes 411 and 419 at slot 3, and codes 425 and 611
            ' at slot 1.
            Case 411
                Dim bld As String()
                ReDim bld(6)
                bld(0) = StringTable.GetResourceString(922648)
                bld(1) = StringTable.GetResourceString(1220343)
                bld(2) = StringTable.GetResourceString(818374)
                bld(3) = StringTable.GetResourceString(1220322)
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                Return bld
            ' 12 entries, three filled.
            Case 412
                Dim bld As String()
                ReDim bld(11)
                bld(0) = StringTable.GetResourceString(1220359)
                ' Slot 0 also opens codes 422, 426, 612 and 618. Slot 1 also appears at slot 1 of
                ' codes 618, 700 and 706. Code 618 keeps both of these labels, drops slot 2, and
                ' has 10 entries against 12 here.
                bld(1) = StringTable.GetResourceString(126275)
                bld(2) = StringTable.GetResourceString(100302)
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                bld(10) = ""
                bld(11) = ""
                Return bld
            ' 12 entries, four filled.
            Case 415
                Dim bld As String()
                ReDim bld(11)
                ' Only code 415 requests slot 0. The numbers at slots 2 and 3 are requested only
                ' by codes 415 and 610.
                bld(0) = StringTable.GetResourceString(921141)
                bld(1) = StringTable.GetResourceString(1220196)
                bld(2) = StringTable.GetResourceString(1220364)
                bld(3) = StringTable.GetResourceString(1220393)
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                bld(10) = ""
                bld(11) = ""
                Return bld
            ' Twelve entries, two labels. No other code requests slot 0. Slot 1 is the widely
            ' shared label, so code 416 has the same slot-1 text as codes 405, 425 and 611, but a
            ' different slot 0 and a different length.
            Case 416
                Dim bld As String()
                ReDim bld(11)
                bld(0) = StringTable.GetResourceString(921089)
                bld(1) = StringTable.GetResourceString(1220322)
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                bld(10) = ""
                bld(11) = ""
                Return bld
            ' 9 entries, three filled. Slot 1 also appears in code 603.
            Case 417
                Dim bld As String()
                ReDim bld(8)
                bld(0) = StringTable.GetResourceString(921681)
                bld(1) = StringTable.GetResourceString(237778)
                ' This slot-2 label moves between positions across codes. It is at slot 2 in codes
                ' 419 and 420, and at slot 1 in codes 613, 621 and 631.
                bld(2) = StringTable.GetResourceString(1220446)
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                Return bld
            ' Matches code 411 at every slot except slot 2, where 1220446 replaces 818374. Against
            ' code 408 it also differs at slot 0.
            Case 419
                Dim bld As String()
                ReDim bld(6)
                bld(0) = StringTable.GetResourceString(922648)
                bld(1) = StringTable.GetResourceString(1220343)
                bld(2) = StringTable.GetResourceString(1220446)
                bld(3) = StringTable.GetResourceString(1220322)
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                Return bld
            ' Matches code 410 at every slot except slot 2, where 1220446 replaces 818374. Against
            ' code 407 it also differs at slot 0.
            Case 420
                Dim bld As String()
                ReDim bld(6)
                bld(0) = StringTable.GetResourceString(922643)
                bld(1) = StringTable.GetResourceString(1220343)
                bld(2) = StringTable.GetResourceString(1220446)
                bld(3) = StringTable.GetResourceString(1220196)
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                Return bld
            ' 7 entries, three filled.
            Case 421
                Dim bld As String()
                ReDim bld(6)
                ' Slot 0 also opens codes 613 and 614. No other code requests slots 1 or 2. Seven
                ' entries, indices 0 to 6.
                bld(0) = StringTable.GetResourceString(1073082)
                bld(1) = StringTable.GetResourceString(1220469)
                bld(2) = StringTable.GetResourceString(1220486)
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                Return bld
            ' 9 entries, two filled.
            Case 422
                Dim bld As String()
                ReDim bld(8)
                bld(0) = StringTable.GetResourceString(1220359)
                ' No other code requests slot 1, so this is the only label that separates code 422
                ' from the other codes opening with the same slot 0.
                bld(1) = StringTable.GetResourceString(1220523)
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                Return bld
            ' Ten entries, like code 404, whose slots 1 and 2 it repeats. No other code requests
            ' slot 3 here, so codes 404, 424 and 633 each end with their own slot-3 label.
            Case 424
                Dim bld As String()
                ReDim bld(9)
                bld(0) = StringTable.GetResourceString(922643)
                bld(1) = StringTable.GetResourceString(1220196)
                bld(2) = StringTable.GetResourceString(1220207)
                bld(3) = StringTable.GetResourceString(1220540)
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                Return bld
            ' Same two labels as code 611, but 10 entries here against 8 there, so the two arrays
            ' are not equal. A caller reading index 8 or 9 gets a blank from code 425 and
            ' IndexOutOfRangeException from code 611.
            Case 425
                Dim bld As String()
                ReDim bld(9)
                bld(0) = StringTable.GetResourceString(922648)
                bld(1) = StringTable.GetResourceString(1220322)
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                Return bld
            Case 426
                Dim bld As String()
                ReDim bld(9)
                bld(0) = StringTable.GetResourceString(1220359)
                bld(1) = StringTable.GetResourceString(247216)
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                Return bld
            ' 9 entries, three filled. Code 501 shares slots 1 and 2 but has 13 entries.
            Case 500
                Dim bld As String()
                ReDim bld(8)
                ' Only code 500 requests this slot-0 number.
                bld(0) = StringTable.GetResourceString(921204)
                bld(1) = StringTable.GetResourceString(1220577)
                bld(2) = StringTable.GetResourceString(1220596)
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                Return bld
            ' Code 501 takes slots 1 and 2 from code 500 and slot 0 from code 502. Against 500 it
            ' differs at slot 0 and in length (13 against 9). Against 502 it differs at slots 1
            ' and 2 only.
            Case 501
                Dim bld As String()
                ReDim bld(12)
                bld(0) = StringTable.GetResourceString(1148483)
                bld(1) = StringTable.GetResourceString(1220577)
                bld(2) = StringTable.GetResourceString(1220596)
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                bld(10) = ""
                bld(11) = ""
                bld(12) = ""
                Return bld
            ' 13 entries, three filled. Slot 0 matches code 501.
            Case 502
                Dim bld As String()
                ReDim bld(12)
                bld(0) = StringTable.GetResourceString(1148483)
                bld(1) = StringTable.GetResourceString(281129)
                ' No other code requests slot 2, so codes 501 and 502 share only their slot 0 and
                ' their 13-entry length.
                bld(2) = StringTable.GetResourceString(1220615)
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                bld(10) = ""
                bld(11) = ""
                bld(12) = ""
                Return bld
            ' 12 entries, two filled.
            Case 503
                Dim bld As String()
                ReDim bld(11)
                bld(0) = StringTable.GetResourceString(276833)
                ' Code 304 keeps this slot-1 text at slot 2, and code 305 keeps it at slot 1. No
                ' other code requests slot 0.
                bld(1) = StringTable.GetResourceString(1220048)
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                bld(10) = ""
                bld(11) = ""
                Return bld
            ' 10 entries, one filled.
            Case 504
                Dim bld As String()
                ReDim bld(9)
                ' Only code 504 requests this label number.
                bld(0) = StringTable.GetResourceString(1220668)
                bld(1) = ""
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                Return bld
            ' 11 entries, two filled.
            Case 505
                Dim bld As String()
                ReDim bld(10)
                ' No other code requests either label of code 505.
                bld(0) = StringTable.GetResourceString(921222)
                bld(1) = StringTable.GetResourceString(388532)
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                bld(10) = ""
                Return bld
            ' 6 entries, the shortest array returned. Slot 0 is also used by code 606.
            Case 600
                Dim bld As String()
                ' Bound 5 gives 6 entries, indices 0 to 5. A caller that assumes the 13 entries of
                ' the longest codes and reads index 6 or higher gets IndexOutOfRangeException for
                ' this code.
                ReDim bld(5)
                bld(0) = StringTable.GetResourceString(1079795)
                ' No other code uses slot 1. Apart from length (6 against 7), this slot is what
                ' separates code 600 from code 606.
                bld(1) = StringTable.GetResourceString(1012407)
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                Return bld
            ' 8 entries, two filled.
            Case 601
                Dim bld As String()
                ReDim bld(7)
                ' No other code requests either label. Only codes 601, 610 and 611 have 8 entries.
                bld(0) = StringTable.GetResourceString(1220677)
                bld(1) = StringTable.GetResourceString(1220686)
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                Return bld
            ' 7 entries, three filled. Code 604 returns the same array.
            Case 602
                Dim bld As String()
                ReDim bld(6)
                bld(0) = StringTable.GetResourceString(1220697)
                bld(1) = StringTable.GetResourceString(1220706)
                bld(2) = StringTable.GetResourceString(1220717)
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                Return bld
            ' 7 entries, four filled.
            Case 603
                Dim bld As String()
                ReDim bld(6)
                ' Only slot 1 has text found in another code. Slots 0, 2 and 3 belong to code 603
                ' alone.
                bld(0) = StringTable.GetResourceString(922808)
                bld(1) = StringTable.GetResourceString(237778)
                bld(2) = StringTable.GetResourceString(1220754)
                bld(3) = StringTable.GetResourceString(1220777)
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                Return bld
            Case 604
                ' Same three labels and the same 7-entry length as code 602. The two codes return
                ' equal arrays, so changing one without the other makes them diverge.
                Dim bld As String()
                ReDim bld(6)
                bld(0) = StringTable.GetResourceString(1220697)
                bld(1) = StringTable.GetResourceString(1220706)
                bld(2) = StringTable.GetResourceString(1220717)
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                Return bld
            ' 7 entries, three filled. Code 607 differs only at slot 1.
            Case 605
                Dim bld As String()
                ReDim bld(6)
                bld(0) = StringTable.GetResourceString(1157486)
                ' Codes 605 and 607 part only at this slot. The same two slot-1 numbers also
                ' separate 615 from 617, 704 from 705, 714 from 715, and 716 from 718. In each of
                ' those pairs every other slot and the length are equal.
                bld(1) = StringTable.GetResourceString(1220786)
                bld(2) = StringTable.GetResourceString(1220803)
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                Return bld
            ' Ten codes put this slot-1 label at index 1: 406, 426, 606, 612, 616, 620, 630, 703,
            ' 713 and 717. Seven of them have 10 entries, 703 and 713 have 9, and this code has 7.
            Case 606
                Dim bld As String()
                ReDim bld(6)
                bld(0) = StringTable.GetResourceString(1079795)
                bld(1) = StringTable.GetResourceString(247216)
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                Return bld
            ' Slot 1 here is the label that codes 617, 705, 715 and 718 also hold at slot 1. Slots
            ' 0 and 2 occur only in codes 605 and 607.
            Case 607
                Dim bld As String()
                ReDim bld(6)
                bld(0) = StringTable.GetResourceString(1157486)
                bld(1) = StringTable.GetResourceString(1220854)
                bld(2) = StringTable.GetResourceString(1220803)
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                Return bld
            ' Slots 1 to 3 match code 415, but this array has 8 entries where 415 has 12, and slot
            ' 0 differs.
            Case 610
                Dim bld As String()
                ReDim bld(7)
                bld(0) = StringTable.GetResourceString(922643)
                bld(1) = StringTable.GetResourceString(1220196)
                bld(2) = StringTable.GetResourceString(1220364)
                bld(3) = StringTable.GetResourceString(1220393)
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                Return bld
            ' Codes 610 and 611 pair up the same way as 424 and 425: the code opening with 922643
            ' carries 1220196, and the code opening with 922648 carries 1220322. Length matches
            ' within each pair, 8 entries for 610 and 611 and 10 for 424 and 425.
            Case 611
                Dim bld As String()
                ReDim bld(7)
                bld(0) = StringTable.GetResourceString(922648)
                bld(1) = StringTable.GetResourceString(1220322)
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                Return bld
            ' Same two labels and 10-entry length as code 426, so both codes return equal arrays.
            Case 612
                Dim bld As String()
                ReDim bld(9)
                bld(0) = StringTable.GetResourceString(1220359)
                bld(1) = StringTable.GetResourceString(247216)
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                Return bld
            ' 9 entries, three filled. Code 614 differs only at slot 1.
            Case 613
                Dim bld As String()
                ReDim bld(8)
                bld(0) = StringTable.GetResourceString(1073082)
                ' The pairs 613 and 614, 621 and 623, and 631 and 632 each differ only at slot 1.
                ' One member has 1220446 there and the other has 1220900.
                bld(1) = StringTable.GetResourceString(1220446)
                bld(2) = StringTable.GetResourceString(1220873)
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                Return bld
            ' Slots 0 and 2 match code 613. Slot 0 is also the first label of code 421, which has
            ' 7 entries against 9 here.
            Case 614
                Dim bld As String()
                ReDim bld(8)
                bld(0) = StringTable.GetResourceString(1073082)
                bld(1) = StringTable.GetResourceString(1220900)
                bld(2) = StringTable.GetResourceString(1220873)
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                Return bld
            ' 9 entries, three filled. Code 617 differs only at slot 1, and code 716 returns the
            ' same array.
            Case 615
                Dim bld As String()
                ReDim bld(8)
                bld(0) = StringTable.GetResourceString(247347)
                bld(1) = StringTable.GetResourceString(1220786)
                ' Slots 0 and 2 appear only in codes 615, 617, 716 and 718, and always at the same
                ' indices.
                bld(2) = StringTable.GetResourceString(1220905)
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                Return bld
            ' Ten entries. Only codes 616 and 717 request slot 0. Slot 1 is the widely shared
            ' label that code 201 holds at slot 0.
            Case 616
                Dim bld As String()
                ReDim bld(9)
                bld(0) = StringTable.GetResourceString(1220954)
                bld(1) = StringTable.GetResourceString(247216)
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                Return bld
            ' With 716 equal to 615, and 718 equal to this code, these four codes form two equal
            ' pairs. A label changed in one member breaks the equality with its twin unless the
            ' twin is changed too.
            Case 617
                Dim bld As String()
                ReDim bld(8)
                bld(0) = StringTable.GetResourceString(247347)
                bld(1) = StringTable.GetResourceString(1220854)
                bld(2) = StringTable.GetResourceString(1220905)
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                Return bld
            ' Code 412's slots 0 and 1 without its slot-2 label. The length also differs: 10
            ' entries here against 12 there.
            Case 618
                Dim bld As String()
                ReDim bld(9)
                bld(0) = StringTable.GetResourceString(1220359)
                bld(1) = StringTable.GetResourceString(126275)
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                Return bld
            ' Ten entries. Slot 0 is the label shared with codes 402, 403, 622, 624 and 625. Slot
            ' 1 here is the widely shared one instead of the 126301 label those codes carry.
            Case 620
                Dim bld As String()
                ReDim bld(9)
                bld(0) = StringTable.GetResourceString(1220186)
                bld(1) = StringTable.GetResourceString(247216)
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                Return bld
            ' 9 entries, three filled. Code 623 differs only at slot 1.
            Case 621
                Dim bld As String()
                ReDim bld(8)
                ' Slots 0 and 2 occur only in codes 621 and 623.
                bld(0) = StringTable.GetResourceString(1147708)
                bld(1) = StringTable.GetResourceString(1220446)
                bld(2) = StringTable.GetResourceString(1220961)
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                Return bld
            ' Same two labels as code 402, but only 9 entries here against 12 there. The shared
            ' text does not mean a shared size.
            Case 622
                Dim bld As String()
                ReDim bld(8)
                bld(0) = StringTable.GetResourceString(1220186)
                bld(1) = StringTable.GetResourceString(126301)
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                Return bld
            ' Slot 1 is the 1220900 label that codes 614 and 632 also carry at slot 1.
            Case 623
                Dim bld As String()
                ReDim bld(8)
                bld(0) = StringTable.GetResourceString(1147708)
                bld(1) = StringTable.GetResourceString(1220900)
                bld(2) = StringTable.GetResourceString(1220961)
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                Return bld
            ' Code 622's two labels plus a third at slot 2, keeping the 9-entry length.
            Case 624
                Dim bld As String()
                ReDim bld(8)
                bld(0) = StringTable.GetResourceString(1220186)
                bld(1) = StringTable.GetResourceString(126301)
                ' No other code requests slot 2, so this is the only place its text comes from.
                bld(2) = StringTable.GetResourceString(1220998)
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                Return bld
            ' Same two labels and the same 9-entry length as code 622. The two codes currently
            ' return equal arrays.
            Case 625
                Dim bld As String()
                ReDim bld(8)
                bld(0) = StringTable.GetResourceString(1220186)
                bld(1) = StringTable.GetResourceString(126301)
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                Return bld
            ' Ten entries. Slot 0 also opens code 635, which has the same length but puts 126239
            ' at slot 1. No other code requests that number.
            Case 630
                Dim bld As String()
                ReDim bld(9)
                bld(0) = StringTable.GetResourceString(1221067)
                bld(1) = StringTable.GetResourceString(247216)
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                Return bld
            ' 9 entries, three filled. Code 632 differs only at slot 1.
            Case 631
                Dim bld As String()
                ReDim bld(8)
                ' Slots 0 and 2 occur only in codes 631 and 632.
                bld(0) = StringTable.GetResourceString(1221074)
                bld(1) = StringTable.GetResourceString(1220446)
                bld(2) = StringTable.GetResourceString(1221081)
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                Return bld
            Case 632
                Dim bld As String()
                ReDim bld(8)
                bld(0) = StringTable.GetResourceString(1221074)
                bld(1) = StringTable.GetResourceString(1220900)
                bld(2) = StringTable.GetResourceString(1221081)
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                Return bld
            ' 10 entries, four filled.
            Case 633
                Dim bld As String()
                ReDim bld(9)
                bld(0) = StringTable.GetResourceString(1221118)
                bld(1) = StringTable.GetResourceString(1220196)
                bld(2) = StringTable.GetResourceString(1220207)
                ' Only code 633 requests the numbers at slot 0 and slot 3. Slots 1 and 2 are the
                ' pair also found in codes 404 and 424.
                bld(3) = StringTable.GetResourceString(1221125)
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                Return bld
            ' Ten entries. No other code requests slot 0. Slot 1 is the widely shared label, so
            ' code 634 shares text with others only at that index.
            Case 634
                Dim bld As String()
                ReDim bld(9)
                bld(0) = StringTable.GetResourceString(1221172)
                bld(1) = StringTable.GetResourceString(1220322)
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                Return bld
            ' Differs from code 630 only at slot 1, with the same 10-entry length.
            Case 635
                Dim bld As String()
                ReDim bld(9)
                bld(0) = StringTable.GetResourceString(1221067)
                bld(1) = StringTable.GetResourceString(126239)
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                Return bld
            ' 9 entries, three filled. Code 706 returns the same array.
            Case 700
                Dim bld As String()
                ReDim bld(8)
                ' Slot 0 also opens codes 703, 706 and 713. Slot 2 occurs only in codes 700 and
                ' 706.
                bld(0) = StringTable.GetResourceString(1221179)
                bld(1) = StringTable.GetResourceString(126275)
                bld(2) = StringTable.GetResourceString(1221186)
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                Return bld
            ' Nine entries. No other code requests any of code 701's three labels.
            Case 701
                Dim bld As String()
                ReDim bld(8)
                bld(0) = StringTable.GetResourceString(1221199)
                bld(1) = StringTable.GetResourceString(1221208)
                bld(2) = StringTable.GetResourceString(1221231)
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                Return bld
            ' 13 entries, two filled, so slots 2 to 12 are blank.
            Case 702
                Dim bld As String()
                ReDim bld(12)
                ' No other code requests either label. Code 702 is the only code in the 700 range
                ' with more than 10 entries.
                bld(0) = StringTable.GetResourceString(1221254)
                bld(1) = StringTable.GetResourceString(313088)
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                bld(10) = ""
                bld(11) = ""
                bld(12) = ""
                Return bld
            ' 9 entries, three filled. Code 713 keeps slots 0 and 1 and drops slot 2.
            Case 703
                Dim bld As String()
                ReDim bld(8)
                bld(0) = StringTable.GetResourceString(1221179)
                bld(1) = StringTable.GetResourceString(247216)
                ' This slot-2 label also fills slot 2 of codes 714 and 715, so three codes that
                ' open with different slot-0 labels end on the same text.
                bld(2) = StringTable.GetResourceString(1221259)
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                Return bld
            ' 9 entries, two filled. Code 714 adds a third label at slot 2.
            Case 704
                Dim bld As String()
                ReDim bld(8)
                ' Slot 0 also opens codes 705, 709, 714 and 715, making it the most common opening
                ' label in the 700 range.
                bld(0) = StringTable.GetResourceString(1221300)
                bld(1) = StringTable.GetResourceString(1220786)
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                Return bld
            ' 9 entries, two filled. Code 715 adds a third label at slot 2.
            Case 705
                Dim bld As String()
                ReDim bld(8)
                bld(0) = StringTable.GetResourceString(1221300)
                bld(1) = StringTable.GetResourceString(1220854)
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                Return bld
            ' Same three labels and 9-entry length as code 700, so codes 700 and 706 return equal
            ' arrays.
            Case 706
                Dim bld As String()
                ReDim bld(8)
                bld(0) = StringTable.GetResourceString(1221179)
                bld(1) = StringTable.GetResourceString(126275)
                bld(2) = StringTable.GetResourceString(1221186)
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                Return bld
            ' Slot 1 is the widely shared label also held at slot 3 by code 407. Only code 707
            ' requests slots 0 and 2.
            Case 707
                Dim bld As String()
                ReDim bld(8)
                bld(0) = StringTable.GetResourceString(1221307)
                bld(1) = StringTable.GetResourceString(1220196)
                bld(2) = StringTable.GetResourceString(1221314)
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                Return bld
            ' No other code requests slot 0. Codes 707 and 708 follow the same split as other
            ' pairs: one carries 1220196 and the other 1220322.
            Case 708
                Dim bld As String()
                ReDim bld(8)
                bld(0) = StringTable.GetResourceString(1221367)
                bld(1) = StringTable.GetResourceString(1220322)
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                Return bld
            ' Slot 0 is the label of codes 704 and 705. Slot 1 is the label that codes 401 and 502
            ' also hold at slot 1.
            Case 709
                Dim bld As String()
                ReDim bld(8)
                bld(0) = StringTable.GetResourceString(1221300)
                bld(1) = StringTable.GetResourceString(281129)
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                Return bld
            ' Nine entries, like code 703, so the two arrays differ only at index 2. There code
            ' 703 has a label and this code has "". A caller can tell them apart by testing that
            ' slot for an empty string.
            Case 713
                Dim bld As String()
                ReDim bld(8)
                bld(0) = StringTable.GetResourceString(1221179)
                bld(1) = StringTable.GetResourceString(247216)
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                Return bld
            ' Slot 2 holds the same label as slot 2 of code 703. Codes 714 and 715 differ only at
            ' slot 1.
            Case 714
                Dim bld As String()
                ReDim bld(8)
                bld(0) = StringTable.GetResourceString(1221300)
                bld(1) = StringTable.GetResourceString(1220786)
                bld(2) = StringTable.GetResourceString(1221259)
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                Return bld
            ' Code 705's two labels, plus the slot-2 label shared with codes 703 and 714.
            Case 715
                Dim bld As String()
                ReDim bld(8)
                bld(0) = StringTable.GetResourceString(1221300)
                bld(1) = StringTable.GetResourceString(1220854)
                bld(2) = StringTable.GetResourceString(1221259)
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                Return bld
            ' Same contents and 9-entry length as code 615.
            Case 716
                Dim bld As String()
                ReDim bld(8)
                ' The slot-0 labels of codes 716, 717 and 718 are also used by codes 615, 616 and
                ' 617. Every other code in the 700 range opens with a number that only codes in
                ' that range request.
                bld(0) = StringTable.GetResourceString(247347)
                bld(1) = StringTable.GetResourceString(1220786)
                bld(2) = StringTable.GetResourceString(1220905)
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                Return bld
            ' Same contents and 10-entry length as code 616.
            Case 717
                Dim bld As String()
                ReDim bld(9)
                ' Ten entries. This is the only code in the 700 range with that length; code 702
                ' has 13 and all the others have 9.
                bld(0) = StringTable.GetResourceString(1220954)
                bld(1) = StringTable.GetResourceString(247216)
                bld(2) = ""
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                bld(9) = ""
                Return bld
            ' Same contents and 9-entry length as code 617.
            Case 718
                Dim bld As String()
                ' Bound 8 gives 9 entries. Index 9, which is valid for code 717 just above, raises
                ' IndexOutOfRangeException here.
                ReDim bld(8)
                bld(0) = StringTable.GetResourceString(247347)
                bld(1) = StringTable.GetResourceString(1220854)
                bld(2) = StringTable.GetResourceString(1220905)
                bld(3) = ""
                bld(4) = ""
                bld(5) = ""
                bld(6) = ""
                bld(7) = ""
                bld(8) = ""
                Return bld
        End Select
        ' Any code without a Case reaches this line and gets Nothing, not an empty array. That
        ' includes gaps between listed codes, such as 409, 413, 414, 418, 423, 608 or 619. A
        ' caller has to test for Nothing before reading Length or indexing into the result.
        Return Nothing
    End Function

End Module
