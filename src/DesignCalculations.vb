Module DesignCalculations

    'VARIABLES USED IN CALCULATION FUNCTIONS

    Friend Const Marker As String = "Frf$"

    ''' <summary>
    ''' Serializable lets a value of this structure go through .NET binary serialization, which also
    ''' needs every field type to be serializable.
    ''' </summary>
    <Serializable()>
    Structure AUCCMaxDetailType
        ''' <summary>
        ''' Dim inside a Structure declares a Public field, and that holds for every structure in
        ''' this module.
        ''' </summary>
        Dim MeanT As Double
        Dim MeanR As Double
        Dim MeanRatio As Double
        Dim LogMeanRatio As Double
        Dim Sw As Double
        Dim RL As Double
        Dim RU As Double
        Dim TL As Double
        Dim TU As Double
        Dim LogRL As Double
        Dim LogRU As Double
        Dim Alpha As Double
        Dim Power As Double
        Dim PowerTrial As Double
        Dim BetaTrial As Double
        ''' <summary>
        ''' Sample sizes are Double, so they can carry fractional values; nothing in this structure
        ''' rounds them.
        ''' </summary>
        Dim N As Double
        Dim N1 As Double
        Dim N2 As Double
        Dim DF As Double
        Dim RMean As Double
        Dim j As Integer
    End Structure

    'HERE FOR MAXIMIZED AUC VARIABLES FOR CLASSICAL
    <Serializable()>
    Structure AUCCMaxType
        Dim j As Integer
        ''' <summary>
        ''' AUC and CMax are nested structures held by value, so changing a local copy of one leaves
        ''' this structure unchanged.
        ''' </summary>
        Dim AUC As AUCCMaxDetailType
        Dim CMax As AUCCMaxDetailType
        Dim Rho As Double
        Dim Alpha As Double
        Dim Power As Double
        Dim Beta As Double
        Dim N As Double
        Dim N1 As Double
        Dim N2 As Double
        Dim Finish As Integer

        Dim iter As Integer 'Iteration counter
        ''' <summary>
        ''' Old1 and Old2 are separate fields, so resetting one leaves the other untouched.
        ''' </summary>
        Dim Old1 As Double 'Iteration starting value
        Dim Old2 As Double 'Iteration starting value SEPARATE

        Dim BetaTrial As Double  'Trial Beta
        Dim PowerTrial As Double  'Trial power
    End Structure


    <Serializable()>
    Structure BADetailType

        Dim A As Double
        Dim ATime As Double
        Dim FTime As Double
        Dim TTime As Double

        Dim Alpha As Double
        Dim AssuranceTrial As Double
        Dim Assurance As Double
        Dim AltHypo As Integer
        ''' <summary>
        ''' AltHypoDirectionNI is an enumeration while AltHypo is a plain Integer, so the two are
        ''' not checked against each other.
        ''' </summary>
        Dim AltHypoDirectionNI As Pass2023.Enums._AltHypoDirection3

        Dim Beta As Double
        Dim BetaTrial As Double
        Dim CV As Double
        Dim d1 As Double
        Dim d2 As Double
        Dim DL As Double
        Dim Disp As Double  'Dispersion parameter

        Dim E As Double
        Dim Ed1 As Double    'Expectation of d1
        Dim Ed2 As Double    'Expectation of d2
        Dim E1 As Double     'E( S1(alpha, r1) = ( phi(za1) + za1 * (Phi(-za1))) / r1 )
        ''' <summary>
        ''' Worked example: N0 = 50, R0 = 1.2 and N1 = 40 give 50 * 1.2 / 40 = 1.5.
        ''' </summary>
        Dim E2 As Double     'S2  = N0 * R0 / N1

        Dim Fe As Double

        Dim Gamma As Double

        Dim h1 As Double
        Dim h2 As Double
        Dim HR As Double

        Dim KK2 As Double
        Dim K2Hold As Double 'Holds K2 value while calulating K2 by iteration
        Dim KK2Hold As Double 'Holds KK2 value while calulating K2 by iteration
        Dim K1 As Double
        Dim K2 As Double
        Dim KT As Double

        Dim L1 As Double
        Dim L2 As Double
        Dim Loss1 As Double

        Dim M1 As Double    'Weibull Mean
        Dim M2 As Double    'Weibull Mean
        ''' <summary>
        ''' Worked example: M1 = 10 and M2 = 14 give MAve = 12.
        ''' </summary>
        Dim MAve As Double  '(M1 + M2)/2
        Dim MT As Double
        Dim Mu As Double    'Difference between M1 and M2

        Dim NIHR As Double     'Superiority Equivalent for NIHR-design difference

        Dim P0 As Double
        Dim P1 As Double
        Dim P2 As Double
        Dim Prop1 As Double
        Dim Prop2 As Double
        Dim PR As Double
        Dim PL As Double

        ''' <summary>
        ''' Ro (letter o) and R0 (digit zero) differ by one character but hold different ratios, and
        ''' using one for the other still compiles.
        ''' </summary>
        Dim Ro As Double    'Variance ratio
        Dim R0 As Double    'Hypothesis-based ratio

        ''' <summary>
        ''' R1, NRatio, SampleSize1 and SampleSize2 are separate fields, and setting one does not
        ''' update the others.
        ''' </summary>
        Dim R1 As Double    'Sample Size ratio
        Dim RR As Double    'Range Ratio
        Dim RR0 As Double

        Dim RRL As Double
        Dim RRU As Double
        Dim S1 As Double
        Dim S2 As Double
        Dim SMHR As Double

        Dim StdDev2 As Double
        Dim SD1 As Double
        Dim SD2 As Double
        Dim T1 As Double

        Dim TL As Double
        Dim TU As Double

        Dim V0 As Double
        Dim V1 As Double

        Dim w1 As Double
        Dim w2 As Double

        'Variables for initial sample size guess
        Dim HoldInputPower As Double  'Holds power value for trial iterations
        Dim DegreesOfFreedom As Double
        Dim MaxIters As Integer

        Dim N As Double
        Dim SampleSize1 As Double
        Dim SampleSize2 As Double
        Dim NoncentralityParam As Double
        Dim NRatio As Double

        Dim Old1 As Double 'Iteration starting value
        Dim Old2 As Double 'Iteration starting value SEPARATE

        Dim Power As Double
        Dim PowerTrial As Double

        Dim ParmType As Integer 'Which parameter for TwoRates

        Dim Delta As Double
        Dim NIM As Double

        'For CV probability table variables after Design
        Dim EL As Double        'Empirical Lower Limit in dCV range
        Dim EU As Double        'Empirical Upper Limit in dCV range
        ''' <summary>
        ''' NumDeltaXs is stored apart from the SetCount inside each DeltaXInfo, so nothing keeps
        ''' the two equal.
        ''' </summary>
        Dim NumDeltaXs As Integer   'Multiple dCV ranges for several CV's
        ''' <summary>
        ''' DeltaXInfo is held by value but its ValueArray is a reference, so copies of this
        ''' structure share the DeltaX, PrDeltas and APower arrays.
        ''' </summary>
        Dim DeltaX As DeltaXInfo
        Dim PrDeltas As DeltaXInfo 'Probability in each region
        Dim TargetR As Double
        Dim APower As DeltaXInfo   'Predicted Alpha (Power) based on Empirical limits 
        Dim CriticalValue As Double
        Dim CriticalValue1 As Double
        Dim CriticalValue2 As Double

        Dim Sigma As Double     'Assumed Sigma or SigmaHat
        Dim SigmaXbar As Double 'Assumed SigmaXbar
        Dim SigmasEqual As Integer 'Whether sigmas are equal (Sigma)

        Dim SM As Double        'Standardized Margins 
        Dim V As Double
        Dim U As Double
        Dim W As Double
        Dim CriticalZ As Double
        Dim ZAlpha As Double
        Dim ZAlpha1 As Double
        Dim ZAlpha2 As Double

        Dim WhichTest As Integer
        Dim PriorType As Integer   '0 - NonInformative
        '1 - Conjugate

        Dim TestType As Integer 'Normal, T1, T2 or T3
        Dim TestStatistic As Integer 'Type of Test Statistic (mean, SD, proportion, CV)'
        Dim NullVarianceType As Integer    'Null variance type (Free, Restricted)

        Dim Finish As Integer 'For Exit code
        Dim HighMeans As Integer  'Whether mu1 > mu0 or not
        Dim SigmasKnown As Integer 'Are sigmas known (==1) or assumed known (==0, variance estimates)
        Dim UseR As Integer 'If rhos are multiplied by r (1) or not (0)
        Dim Iteration As Integer   'Iteration counter
        Dim RowIndex As Integer   'Do loop counter
        Dim N1 As Double
        Dim N2 As Double
        Dim SD As Double
        Dim J As Integer
        Dim iter As Integer

    End Structure

    'MEAN RATIO M=1 BRIDGE TEST TYPE
    <Serializable()>
    Structure BridgeDetailType
        Dim Alpha As Double 'Significance level
        Dim A1 As Double
        Dim A2 As Double
        Dim A3 As Double
        Dim M1 As Double   'Mean Parameters
        Dim M2 As Double
        Dim Pb1 As Double   'Bridge Alternative Proportions
        Dim Pb2 As Double
        Dim Po1 As Double   'Original design Alternative Proportions
        Dim Po2 As Double
        Dim Rsnr As Double
        Dim C1 As Double
        Dim C2 As Double
        Dim S1 As Double   'Standard deviation estimates
        Dim S2 As Double
        Dim Sigma As Double
        Dim PowerOriginal As Double
        Dim Beta As Double 'Type II error
        Dim N1 As Double    'Variables used in sample size calculations
        Dim N2 As Double
        Dim R As Double   'Sample size ratio
        Dim PctN1 As Double
        Dim D As Double
        Dim E As Double
        Dim F As Double
        Dim Factual As Double
        Dim CV As Double
        Dim Delta As Double
        ''' <summary>
        ''' Power and Beta are complements: Beta = 0.2 gives Power = 0.8.
        ''' </summary>
        Dim Power As Double  '1-Beta
        Dim PowerTrial As Double  'Trial power
        Dim N As Double     'Initial value of sample size
        Dim W As Double
        Dim W2 As Double

        'More variables
        Dim EquivType As Integer    '0 is normal design with difference alternatives,
        '1 is bridge design having 0 alternatives
        Dim SolveType As Integer    '0 indicates Delta given, 1 indicates solve for difference
        Dim Finish As Integer 'For Exit code
        Dim HoldInputPower As Double  'Holds power value for trial iterations

        Dim iter As Integer     'Iteration counter
        Dim J As Integer     'Do loop counter

        'Variables for estimating initial N
        Dim Old1 As Double  'Iteration starting value
        Dim Old2 As Double  'Iteration starting value

        Dim P1 As Double
        Dim P2 As Double
        ''' <summary>
        ''' Worked example: n1 = 60 and n2 = 40 give r = 1.5. With UseR = 0 the rhos are left
        ''' unscaled.
        ''' </summary>
        Dim UseR As Integer 'If continuous rho's are multiplied by r = n1/n2 (1) or not (0)

    End Structure

    'OR CI DETAIL VARIABLES
    <Serializable()>
    Structure ORCICCType
        Dim CL As Double   'Confidence level for the interval
        Dim AltHypo As Integer   'Hypothesis type NotEqual, Lower, Upper for N1 and N2
        Dim DesignType As Integer 'Prospective = 0 or Retrospective = 1
        Dim Finish As Integer 'For Exit code
        Dim HighMeans As Integer  'Whether 1 = mu1 > mu0 or 0 = mu1 < mu0 (for T1 tests) or continuous
        Dim HoldInputPower As Double  'Holds power value for trial iterations
        Dim iter As Integer     'Iteration counter
        Dim J As Integer       'Do loop counter
        Dim LCL As Double
        Dim Method As Integer    '0 (Lev) Levin, 1 (Cor) Cornell for proportions
        Dim N As Double    'Initial Guess of N or N1 or N1 = N2
        Dim N1 As Double    'N1 for OR with alloc ratio r
        Dim N2 As Double    'N2 = N for OR with alloc ratio r
        Dim Old1 As Double  'Temporary variable for iterations
        Dim Old2 As Double  'Second temporary variable for iterations
        Dim P As ModelTypes.SectionResults   'Hypothetical proportion of population that smokes
        Dim P1 As Double
        Dim P2 As Double
        Dim PrecType As Integer   '0 is Type 2, 1 is Type 3
        Dim TestType As Integer 'Normal, T1, T2 or T3
        Dim TestStatistic As Integer 'Type of Test Statistic (mean, SD, proportion, CV)'
        Dim UseR As Integer    '0 if rho's are uncorrected (like Eqn 4.2.9 in BCZ2005 without r),
        ' 1 if rho's are multiplied by r (like Eqn 4.3.9 in BCZ2005 with r)

        Dim UCL As Double
        Dim OD As Double 'Observed difference
        Dim ODType As Integer   '0 for OD, 1 for PAC, 2 for OR

        Dim Width As Double    'Desired confidence interval width
        Dim WidthTrial As Double    'Width when calculating N by iterations
    End Structure

    <Serializable()>
    Structure PASSEquivRType
        Dim Alpha As Double
        Dim AltHypo As Integer
        Dim Beta As Double
        Dim BetaTrial As Double
        Dim CC As Integer
        Dim COType As Integer
        Dim COV As Double
        Dim CVb As Double
        Dim CVe As Double
        Dim DesignType As Integer
        Dim DF As Double
        Dim Diff As Double
        Dim EVal As Double  'Trial Value of E
        Dim Finish As Integer
        Dim F As Double
        Dim ForceEqual As Integer
        Dim HighMeans As Integer
        Dim HoldInputPower As Double
        Dim iter As Integer
        Dim J As Integer
        Dim LimitsEqual As Integer
        Dim Lam As Double 'Includes delta
        Dim LLVal As Double
        Dim LnR0Val As Double
        Dim LnRVal As Double
        Dim M As Double
        Dim N As Double
        Dim N1 As Double
        Dim N2 As Double
        Dim Name As String
        Dim NIM As Double
        Dim NRatio As Double
        ''' <summary>
        ''' Ns is Nothing until allocated, and the structure does not tie its length to NumNs.
        ''' </summary>
        Dim Ns() As Double
        Dim NumNs As Integer
        Dim NumSeqs As Integer
        Dim NumPeriods As Integer   'Repeated measures variable
        Dim NumClusters As Integer   'Repeated measures variable for Cluster designs
        Dim Old1 As Double
        Dim Old2 As Double
        Dim OR0 As Double
        Dim OR1 As Double
        Dim Power As Double
        Dim PowerTrial As Double
        Dim P1 As Double
        Dim P2 As Double
        Dim R0 As Double
        Dim R0Val As Double
        Dim R1 As Double
        Dim Rho As Double
        Dim RL As Double
        Dim RMean As Double
        Dim RU As Double
        Dim RVal As Double
        Dim S As Double
        Dim Sb As Double
        Dim Sigma As Double
        Dim SigmaXbar As Double
        Dim Sm As Double
        Dim SType As Integer
        Dim Sw As Double
        Dim TestType As Integer
        Dim TestStatistic As Integer
        Dim ThetaL As Double
        Dim ThetaU As Double
        Dim TL As Double
        Dim TMean As Double
        Dim TU As Double
        Dim ULVal As Double
        Dim UseR As Integer
        Dim Xa As Double 'Central value in range of equivalence for multiple logistic
        Dim Xa1 As Double 'Non-Central value in range of equivalence for binomial
        Dim Xa2 As Double 'Non-Central value in range of equivalence for binomial
    End Structure

    'VAR COEFF FOR MEAN IS COMPLEX WITH MANY VARIABLES
    <Serializable()>
    Structure VECIType
        Dim CL As Double   'Confidence level for the interval
        Dim AltHypo As Integer   'Hypothesis type NotEqual, Lower, Upper for N1 and N2
        Dim DesignType As Integer 'Prospective = 0 or Retrospective = 1
        Dim Finish As Integer 'For Exit code
        Dim HighMeans As Integer  'Whether 1 = mu1 > mu0 or 0 = mu1 < mu0 (for T1 tests) or continuous
        Dim HoldInputPower As Double  'Holds power value for trial iterations
        Dim iter As Integer     'Iteration counter
        Dim J As Integer       'Do loop counter
        Dim LCL As Double
        Dim Method As Integer    '0 (Lev) Levin, 1 (Cor) Cornell for proportions
        Dim N As Double    'Initial Guess of N or N1 or N1 = N2
        Dim N1 As Double    'N1 for OR with alloc ratio r
        Dim N2 As Double    'N2 = N for OR with alloc ratio r
        Dim Old1 As Double  'Temporary variable for iterations
        Dim Old2 As Double  'Second temporary variable for iterations
        Dim P As ModelTypes.SectionResults   'Hypothetical proportion of population that smokes
        Dim P1 As Double
        Dim P2 As Double
        Dim PrecType As Integer   '0 is Type 2, 1 is Type 3
        Dim RW As Double    'Relative width used in this module
        Dim TestType As Integer 'Normal, T1, T2 or T3
        Dim TestStatistic As Integer 'Type of Test Statistic (mean, SD, proportion, CV)'
        Dim UseR As Integer    '0 if rho's are uncorrected (like Eqn 4.2.9 in BCZ2005 without r),
        ' 1 if rho's are multiplied by r (like Eqn 4.3.9 in BCZ2005 with r)

        Dim UCL As Double
        ''' <summary>
        ''' VE is on the log scale: it describes the spread of log(theta), not of theta, and theta =
        ''' 1 sits at log 0.
        ''' </summary>
        Dim VE As Double   'Variance estimate of log(theta)
        Dim VEtype As Integer
        Dim Width As Double    'Desired confidence interval width
        Dim WidthTrial As Double    'Width when calculating N by iterations
    End Structure

    ''' <summary>
    ''' SetCount is stored apart from ValueArray, so it can differ from the array's real length.
    ''' ValueArray is Nothing until ReDim'd.
    ''' </summary>
    <Serializable()>
    Structure DeltaXInfo
        Dim SetCount As Integer
        Dim ValueArray() As Double
        Dim Label As String
        Dim Description As String
    End Structure

    <Serializable()>
    Structure GridSpec
        Dim RowTotal As Integer
        Dim ColumnTotal As Integer
        Dim LayerCount As Integer
        ''' <summary>
        ''' Cells is a two-dimensional array that is Nothing until ReDim'd. RowTotal and ColumnTotal
        ''' are not bound to its dimensions.
        ''' </summary>
        Dim Cells(,) As Double
    End Structure

End Module
