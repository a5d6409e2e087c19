' Layout loaders that ParsePanelRecord selects for the procedure numbers listed with each. The
' layouts of these procedures are not part of this source, so each loader leaves the line
' count at zero and the window shows no fields; the title and lines are left as passed.

''' <summary>Procedures 92, 93, 94, 95, 96, 97, 98, 99, 119, 120, 121, 123, 441, 442, 151, 152.</summary>
Module PanelRecordHandler92
    Public Sub c3906261323e9dd4f5c04bd392f9a852a(ByRef procCode As Integer, ByRef title As String, ByRef itemCount As Integer, ByRef lines() As String, ByRef context As PanelBuilder.PanelContext)
        itemCount = 0
    End Sub
End Module

''' <summary>Procedures 100, 101, 102, 103, 104, 105, 106, 107, 108, 520, 521, 522, 523, 524, 525, 526, 527, 528, 529, 530, 531, 532, 533, 553, 554, 555, 575, 578, 582.</summary>
Module PanelRecordHandler100
    Public Sub c63a5a84aab87f4eac86beadedc606ed2(ByRef procCode As Integer, ByRef title As String, ByRef itemCount As Integer, ByRef lines() As String, ByRef context As PanelBuilder.PanelContext)
        itemCount = 0
    End Sub
End Module

''' <summary>Procedures 550, 618, 625, 626, 627, 628, 629, 659.</summary>
Module PanelRecordHandler550
    Public Sub cdcbfaf12a75b3ce3b619335db9faaf60(ByRef procCode As Integer, ByRef title As String, ByRef itemCount As Integer, ByRef lines() As String, ByRef context As PanelBuilder.PanelContext)
        itemCount = 0
    End Sub
End Module

''' <summary>Procedures 660, 661, 662, 663.</summary>
Module PanelRecordHandler660
    Public Sub cbd12c5c7ef91a8de8d94a687f80c6d14(ByRef procCode As Integer, ByRef title As String, ByRef itemCount As Integer, ByRef lines() As String, ByRef context As PanelBuilder.PanelContext)
        itemCount = 0
    End Sub
End Module

''' <summary>Procedures 664, 665, 726, 730.</summary>
Module PanelRecordHandler664
    Public Sub cd8d4ae8e7ac61d40a394434064a73c1c(ByRef procCode As Integer, ByRef title As String, ByRef itemCount As Integer, ByRef lines() As String, ByRef context As PanelBuilder.PanelContext)
        itemCount = 0
    End Sub
End Module

''' <summary>Procedures 670, 672, 673, 674, 675, 676, 677.</summary>
Module PanelRecordHandler670
    Public Sub c78d7d2742310f8722cdc5bf445f97feb(ByRef procCode As Integer, ByRef title As String, ByRef itemCount As Integer, ByRef lines() As String, ByRef context As PanelBuilder.PanelContext)
        itemCount = 0
    End Sub
End Module

''' <summary>Procedures 720, 721, 722, 723, 724, 725, 727, 728, 729, 732, 733, 734, 736, 737, 738, 740, 742, 743, 744, 746.</summary>
Module PanelRecordHandler720
    Public Sub c1f2c71aa384198f743fb7b9de09397e7(ByRef procCode As Integer, ByRef title As String, ByRef itemCount As Integer, ByRef lines() As String, ByRef context As PanelBuilder.PanelContext)
        itemCount = 0
    End Sub
End Module

''' <summary>Procedures 731, 735, 739, 741, 745, 751, 753, 759.</summary>
Module PanelRecordHandler731
    Public Sub c7f1ed8f3c734b49a4d10ee95dcd23ee9(ByRef procCode As Integer, ByRef title As String, ByRef itemCount As Integer, ByRef lines() As String, ByRef context As PanelBuilder.PanelContext)
        itemCount = 0
    End Sub
End Module

''' <summary>Procedures 760, 761, 762, 763, 764, 765.</summary>
Module PanelRecordHandler760
    Public Sub c3f7d35bbffb2bb00ed1e3f49a31999c8(ByRef procCode As Integer, ByRef title As String, ByRef itemCount As Integer, ByRef lines() As String, ByRef context As PanelBuilder.PanelContext)
        itemCount = 0
    End Sub
End Module

''' <summary>Procedures 770, 771, 772, 773, 774, 775, 776, 777, 778, 779.</summary>
Module PanelRecordHandler770
    Public Sub c1a18df66678695fce4de957cf602fac2(ByRef procCode As Integer, ByRef title As String, ByRef itemCount As Integer, ByRef lines() As String, ByRef context As PanelBuilder.PanelContext)
        itemCount = 0
    End Sub
End Module

''' <summary>Procedures 780, 781, 782, 783, 784, 785, 786, 787, 788, 789.</summary>
Module PanelRecordHandler780
    Public Sub c91ab98a79c897c25634cda0a705269a5(ByRef procCode As Integer, ByRef title As String, ByRef itemCount As Integer, ByRef lines() As String, ByRef context As PanelBuilder.PanelContext)
        itemCount = 0
    End Sub
End Module

''' <summary>Procedures 790, 791, 792, 793, 794, 795, 796, 797, 798, 799.</summary>
Module PanelRecordHandler790
    Public Sub c207930307416e6b25b7b5e1a8afa3927(ByRef procCode As Integer, ByRef title As String, ByRef itemCount As Integer, ByRef lines() As String, ByRef context As PanelBuilder.PanelContext)
        itemCount = 0
    End Sub
End Module

''' <summary>Procedures 800, 801, 802, 803, 804, 805, 806, 807, 808, 809.</summary>
Module PanelRecordHandler800
    Public Sub c663aba381e69f292b97d343dfe6c4b9e(ByRef procCode As Integer, ByRef title As String, ByRef itemCount As Integer, ByRef lines() As String, ByRef context As PanelBuilder.PanelContext)
        itemCount = 0
    End Sub
End Module

''' <summary>Procedures 810, 811, 812, 813, 814, 815, 816, 817, 818, 819.</summary>
Module PanelRecordHandler810
    Public Sub c31de51c2879de625feaa0b35137d30e7(ByRef procCode As Integer, ByRef title As String, ByRef itemCount As Integer, ByRef lines() As String, ByRef context As PanelBuilder.PanelContext)
        itemCount = 0
    End Sub
End Module
' Run entries of procedure 511 for its two design states (PanelRouter.RoutePanelByState). The
' computation of this procedure is not part of this source, so they leave the panel as it is.
' Classes, not modules, so that Process does not hide System.Diagnostics.Process.
Friend NotInheritable Class ZeroStatePanelHandler
    Public Shared Sub Process(ByRef state As Integer, ByRef panelObjects() As PanelObjects.PanelObjType, ByRef panelForm As Pass2023.PanelFrm)
    End Sub
End Class

Friend NotInheritable Class OneStatePanelHandler
    Public Shared Sub Process(ByRef state As Integer, ByRef panelObjects() As PanelObjects.PanelObjType, ByRef panelForm As Pass2023.PanelFrm)
    End Sub
End Class
