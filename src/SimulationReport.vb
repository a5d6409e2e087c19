' Builds one model term's cell means and labels, passes them to DifferenceSolver.Pattern to fill
' that term's DDiff and Pattern, and then subtracts that term's means from the higher-order cells
' of Model.Mdl.Mean. Terms 1 to 4 each cover one factor, terms 5 to 10 a pair, 11 to 14 a triple
' and 15 all four, with the factors read from Factor. Mean cells with index 0 in a dimension are
' the ones read for terms that omit that factor. Each call rewrites Mean in place, so what a later
' call reads depends on which terms were adjusted before it. A term with one level, or a number
' outside 1 to 15, changes nothing.
Partial Module SimulationReport
	Public Sub AdjustTermMeans(ByRef TermNo As System.Int32,ByRef Model As MixedModelTypes.MxM_Type)
		Dim Time As Double()
		Dim Work As Integer()
		Dim Index As Integer()
		Dim First,Second,Third,Fourth,Isum,Tmp As Integer
		Dim Level,I1,I2,I3 As Integer
		Dim I4 As Object
		Dim J1,J2,J3,J4 As Integer
		Select Case TermNo
Case 1 To 4
				With Model.Mdl.Term(TermNo)
					If .NumLevels>1 Then
						First=TermNo
						.Lab = New String(.NumLevels){}
						Time = New Double(.NumLevels){}
						Index = New Integer(4){}
						' Lab and Time are filled from index 1. Index is newly zeroed, so the
						' other three dimensions stay 0; for example, term 2 at level 3 reads
						' Mean(0,3,0,0).
						For Level = 1 To .NumLevels
							.Lab(Level) = CStr(Level)
							Index(TermNo) = Level
							Time(Level) = Model.Mdl.Mean(Index(1),Index(2),Index(3),Index(4))
						Next
						' Pattern gets the level count and the means in Time, and its results go
						' into this term's DDiff and Pattern.
						Call DifferenceSolver.Pattern(.NumLevels,Time,.DDiff(1),.Pattern)
						Dim Fixed(4) As Integer
						Dim Max1 As Integer 
						Dim Max2 As Integer
						Dim Max3 As Integer
						Dim Max4 As Integer
						Max1 = Model.Mdl.Term(1).NumLevels
						Max2 = Model.Mdl.Term(2).NumLevels
						Max3 = Model.Mdl.Term(3).NumLevels
						Max4 = Model.Mdl.Term(4).NumLevels
						' A factor with one level gets bound 0, so the loops below visit only
						' index 0 in that dimension; a factor with n levels is walked from 0 to n.
						if Max1 = 1 Then Max1 = 0
						if Max2 = 1 Then Max2 = 0
						if Max3 = 1 Then Max3 = 0
						if Max4 = 1 Then Max4 = 0
						For Level = 1 To .NumLevels
							Fixed(First) = Level
							For J1 = 0 To Max1
								Index(1) = J1
								For J2 = 0 To Max2
									Index(2) = J2
									For J3 = 0 To Max3
										Index(3) = J3
										For J4 = 0 To Max4
											Index(4) = J4
											If Fixed(First) = Index(First) Then
												' Every J is 0 or more, so Isum counts the nonzero
												' indices; for example, (2,0,3,0) gives 2.
												Isum=Math.Abs(Math.Sign(J1)+Math.Sign(J2)+Math.Sign(J3)+Math.Sign(J4))
												If Isum > 1 Then
													' Two-way and higher cells at this level lose the
													' main-effect mean at Fixed. That cell has Isum 1,
													' so it is never changed in this pass and the amount
													' subtracted stays constant.
													Model.Mdl.Mean(J1,J2,J3,J4) = Model.Mdl.Mean(J1,J2,J3,J4) - Model.Mdl.Mean(Fixed(1),Fixed(2),Fixed(3),Fixed(4))
												End If
											End If
										Next
									Next
								Next
							Next
						Next
					End If
				End With
Case 5 To 10
				With Model.Mdl.Term(TermNo)
If .NumLevels>1 Then
	Time = New Double(.NumLevels){}
	Index = New Integer(4){}
	Work=New Integer(4){}
	.Lab = New String(.NumLevels){}
	First= .Factor(1)
	Second= .Factor(2)
	Tmp=0
	' The second factor varies fastest: with 2 and 3 levels, Tmp runs 1 to 6 as "1 x 1", "1 x 2",
	' "1 x 3", "2 x 1" and so on. The product of the level counts must not exceed NumLevels, or
	' Time and Lab overflow.
	For I1 = 1 to Model.Mdl.Term(First).NumLevels
		For I2 = 1 to Model.Mdl.Term(Second).NumLevels
			Tmp=Tmp+1
			.Lab(Tmp)=CStr(I1) + " x "+ CStr(I2) 
			Index(First) = I1
			Index(Second) = I2
			Time(Tmp) = Model.Mdl.Mean(Index(1),Index(2),Index(3),Index(4))
		Next
	Next
	Call DifferenceSolver.Pattern(.NumLevels,Time,.DDiff(1),.Pattern)
	Dim Fixed(4) As Integer
	Dim Max1 As Integer 
	Dim Max2 As Integer
	Dim Max3 As Integer
	Dim Max4 As Integer
	Max1 = Model.Mdl.Term(1).NumLevels
	Max2 = Model.Mdl.Term(2).NumLevels
	Max3 = Model.Mdl.Term(3).NumLevels
	Max4 = Model.Mdl.Term(4).NumLevels
	if Max1 = 1 Then Max1 = 0
	if Max2 = 1 Then Max2 = 0
	if Max3 = 1 Then Max3 = 0
	if Max4 = 1 Then Max4 = 0
	For I1 = 1 To Model.Mdl.Term(First).NumLevels
		Fixed(First) = I1
		For I2 = 1 To Model.Mdl.Term(Second).NumLevels
			Fixed(Second) = I2
			For J1 = 0 To Max1
				Index(1) = J1
				For J2 = 0 To Max2
					Index(2) = J2
					For J3 = 0 To Max3
						Index(3) = J3
						For J4 = 0 To Max4
							Index(4) = J4
							' Only cells that match both fixed levels are considered.
							If Fixed(First) = Index(First) And Fixed(Second) = Index(Second) Then
								Isum=Math.Abs(Math.Sign(J1)+Math.Sign(J2)+Math.Sign(J3)+Math.Sign(J4))
								' Only three- and four-way cells are reduced. The subtracted
								' two-way cell has Isum 2, so it keeps its value for the whole
								' pass.
								If Isum > 2 Then
									Model.Mdl.Mean(J1,J2,J3,J4) = Model.Mdl.Mean(J1,J2,J3,J4) - Model.Mdl.Mean(Fixed(1),Fixed(2),Fixed(3),Fixed(4))
								End If
							End If
						Next
					Next
				Next
			Next
		Next
	Next
End If
				End With
Case 11 To 14
				With Model.Mdl.Term(TermNo)
					If .NumLevels>1 Then
						Time = New Double(.NumLevels){}
						Index = New Integer(4){}
						Work =New  Integer(4){}
						.Lab = New String(.NumLevels){}
						First= .Factor(1)
						Second= .Factor(2)
						Third = .Factor(3)
						Tmp=0
						For I1 = 1 to Model.Mdl.Term(First).NumLevels
							For I2 = 1 to Model.Mdl.Term(Second).NumLevels
								' The numbering follows the two-way case, with the third factor
								' varying fastest.
								For I3 = 1 to Model.Mdl.Term(Third).NumLevels
									Tmp=Tmp+1
									.Lab(Tmp)=CStr(I1) + " x "+ CStr(I2) + " x " + CStr(I3)
									Index(First) = I1
									Index(Second) = I2
									Index(Third) = I3
									Time(Tmp) = Model.Mdl.Mean(Index(1),Index(2),Index(3),Index(4))
								Next
							Next
						Next
						Call DifferenceSolver.Pattern(.NumLevels,Time,.DDiff(1),.Pattern)

						Dim Fixed(4) As Integer
						Dim Max1 As Integer 
						Dim Max2 As Integer
						Dim Max3 As Integer
						Dim Max4 As Integer
						Max1 = Model.Mdl.Term(1).NumLevels
						Max2 = Model.Mdl.Term(2).NumLevels
						Max3 = Model.Mdl.Term(3).NumLevels
						Max4 = Model.Mdl.Term(4).NumLevels
						if Max1 = 1 Then Max1 = 0
						if Max2 = 1 Then Max2 = 0
						if Max3 = 1 Then Max3 = 0
						if Max4 = 1 Then Max4 = 0
						For I1 = 1 To Model.Mdl.Term(First).NumLevels
							Fixed(First) = I1
							For I2 = 1 To Model.Mdl.Term(Second).NumLevels
								Fixed(Second) = I2
								For I3 = 1 To Model.Mdl.Term(Third).NumLevels
								 Fixed(Third) = I3
								 For J1 = 0 To Max1
								 	Index(1) = J1
									For J2 = 0 To Max2
										Index(2) = J2
										For J3 = 0 To Max3
											Index(3) = J3
											For J4 = 0 To Max4
												Index(4) = J4
												If Fixed(First) = Index(First) And Fixed(Second) = Index(Second) And Fixed(Third) = Index(Third) Then
													Isum=Math.Abs(Math.Sign(J1)+Math.Sign(J2)+Math.Sign(J3)+Math.Sign(J4))
													' Only cells with all four indices nonzero are
													' reduced by the three-way mean, whose own cell has
													' Isum 3.
													If Isum > 3 Then
														Model.Mdl.Mean(J1,J2,J3,J4) = Model.Mdl.Mean(J1,J2,J3,J4) - Model.Mdl.Mean(Fixed(1),Fixed(2),Fixed(3),Fixed(4))
													End If
												End If
											Next
										Next
									Next
								Next
							Next
						Next
						Next
					End If
				End With
Case 15
			With Model.Mdl.Term(TermNo)
					If .NumLevels>1 Then
						Time = New Double(.NumLevels){}
						Index = New Integer(4){}
						Work = new Integer(4){}
						.Lab = New String(.NumLevels){}
						First= .Factor(1)
						Second= .Factor(2)
						Third = .Factor(3)
						Fourth = .Factor(4)
						Tmp=0
						For I1 = 1 to Model.Mdl.Term(First).NumLevels
							For I2 = 1 to Model.Mdl.Term(Second).NumLevels
								For I3 = 1 to Model.Mdl.Term(Third).NumLevels
									' I4 is an Object, so CInt turns it into an index and & joins
									' it to the label.
									For I4 = 1 to Model.Mdl.Term(Fourth).NumLevels
										Tmp=Tmp+1
										.Lab(Tmp)=CStr(CStr(I1) + " x "+ CStr(I2) + " x " + CStr(I3) + " x " & I4)
										Index(First) = I1
										Index(Second) = I2
										Index(Third) = I3
										Index(Fourth) = CInt(I4)
										Time(Tmp) = Model.Mdl.Mean(Index(1),Index(2),Index(3),Index(4))
								Next
							Next
						Next
					Next
					
					' The four-way term has no higher cells, so after Pattern fills DDiff and
					' Pattern, Mean is left unchanged.
					Call DifferenceSolver.Pattern(.NumLevels,Time,.DDiff(1),.Pattern)
				End If
			End With
		End Select
End Sub
End Module
