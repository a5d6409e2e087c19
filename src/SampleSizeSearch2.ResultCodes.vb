' Declares a private enumeration of result codes, visible only inside the SampleSizeSearch2
' module.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Partial Module SampleSizeSearch2
	
	Private Enum ResultCode
		Code0 = 0
		''' <summary>
		''' Unassigned members count upward from zero, so Code33 equals 33.
		''' </summary>
		Code1
		Code2
		Code3
		Code4
		Code5
		Code6
		Code7
		Code8
		Code9
		Code10
		Code11
		Code12
		Code13
		Code14
		Code15
		Code16
		Code17
		Code18
		Code19
		Code20
		Code21
		Code22
		Code23
		Code24
		Code25
		Code26
		Code27
		Code28
		Code29
		Code30
		Code31
		Code32
		Code33
	End Enum
	
End Module
