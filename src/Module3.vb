''' <summary>
''' Starts WinSCP console transfers by launching winscp.com with a /script= argument naming a script
''' file in a fixed packages folder, one sub per script, plus runner subs that call several in a
''' row. Shell is called with Wait set to False, so each call returns as soon as the process starts.
''' The runners therefore launch their transfers side by side rather than one after another, and
''' nothing here waits for, orders or checks the outcome of any transfer. Callers that need the
''' transferred files present must wait by other means.
''' </summary>
Module Module3
    ''' <summary>
    ''' Launches the PK, SG1, SGP04 and SGP1 scripts in that order; they then run concurrently.
    ''' </summary>
    Public Sub Runwinscp()
        winscpPK()
        winscpSG()
        winscpSGP04()
        winscpSGP1()


    End Sub

    ''' <summary>
    ''' Launches the PK and SG podata scripts; the CN podata script starts only through cnpodata.
    ''' </summary>
    Public Sub podatawinscp()
        pkpodata()
        sgpodata()
    End Sub

    Public Sub cnpodata()
        ' Q is a single double-quote character, used to wrap the whole /script= argument so it
        ' reaches winscp.com as one token.
        Const Q As String = """"

        ' Holds the folder only; the executable name is appended in the Shell call, so the
        ' trailing backslash is required.
        Dim programname As String = "C:\Program Files (x86)\WinSCP\"
        Dim scirptfile As String = "/script=" & "C:\Users\operator\Desktop\WINSCP_Packages\CN_podata.txt"

        ' NormalNoFocus shows the console window without taking focus from the application. With
        ' Wait False the -1 timeout has no effect, and Shell returns the process ID, which is
        ' discarded, so failures are not reported here.
        Call Shell(programname & "winscp.com " & Q & scirptfile & Q, AppWinStyle.NormalNoFocus, False, -1)
    End Sub
    Public Sub pkpodata()
        Const Q As String = """"

        Dim programname As String = "C:\Program Files (x86)\WinSCP\"
        Dim scirptfile As String = "/script=" & "C:\Users\operator\Desktop\WINSCP_Packages\PK_podata.txt"

        Call Shell(programname & "winscp.com " & Q & scirptfile & Q, AppWinStyle.NormalNoFocus, False, -1)
    End Sub
    Public Sub sgpodata()
        Const Q As String = """"

        Dim programname As String = "C:\Program Files (x86)\WinSCP\"
        Dim scirptfile As String = "/script=" & "C:\Users\operator\Desktop\WINSCP_Packages\SG_podata.txt"

        Call Shell(programname & "winscp.com " & Q & scirptfile & Q, AppWinStyle.NormalNoFocus, False, -1)
    End Sub

    ''' <summary>
    ''' Launches all four diff scripts: PK, SG1, SGP04 and SGP1.
    ''' </summary>
    Public Sub Runwinscpdiffs()
        winscpPK_diff()
        winscpSG1_diff()
        winscpSGP04_diff()
        winscpSGP1_diff()
    End Sub

    ''' <summary>
    ''' Launches only the SGP04 and SGP1 diff scripts, a subset of Runwinscpdiffs.
    ''' </summary>
    Public Sub Runwinscpdiffs2()
        winscpSGP04_diff()
        winscpSGP1_diff()
    End Sub
    ''' <summary>
    ''' This and each sub below repeat the cnpodata pattern with a different script file, so moving
    ''' the WinSCP install or the packages folder means editing every one of them.
    ''' </summary>
    Public Sub winscpCHINA()
        Const Q As String = """"

        Dim programname As String = "C:\Program Files (x86)\WinSCP\"
        Dim scirptfile As String = "/script=" & "C:\Users\operator\Desktop\WINSCP_Packages\China.txt"

        Call Shell(programname & "winscp.com " & Q & scirptfile & Q, AppWinStyle.NormalNoFocus, False, -1)
    End Sub
    Public Sub winscpPK()
        Const Q As String = """"

        Dim programname As String = "C:\Program Files (x86)\WinSCP\"
        Dim scirptfile As String = "/script=" & "C:\Users\operator\Desktop\WINSCP_Packages\PK.txt"

        Call Shell(programname & "winscp.com " & Q & scirptfile & Q, AppWinStyle.NormalNoFocus, False, -1)
    End Sub

    ''' <summary>
    ''' Not started by any runner in this module; like winscpCHINA, winscpDEMO, the CHINA and DEMO
    ''' diff subs and winscp_pk_product, it must be called directly.
    ''' </summary>
    Public Sub winscpPK_full()
        Const Q As String = """"

        Dim programname As String = "C:\Program Files (x86)\WinSCP\"
        Dim scirptfile As String = "/script=" & "C:\Users\operator\Desktop\WINSCP_Packages\PK_full.txt"

        Call Shell(programname & "winscp.com " & Q & scirptfile & Q, AppWinStyle.NormalNoFocus, False, -1)
    End Sub
    Public Sub winscpSG()
        Const Q As String = """"

        Dim programname As String = "C:\Program Files (x86)\WinSCP\"
        Dim scirptfile As String = "/script=" & "C:\Users\operator\Desktop\WINSCP_Packages\SG1.txt"

        Call Shell(programname & "winscp.com " & Q & scirptfile & Q, AppWinStyle.NormalNoFocus, False, -1)
    End Sub

    Public Sub winscpSGP1()
        Const Q As String = """"

        Dim programname As String = "C:\Program Files (x86)\WinSCP\"
        Dim scirptfile As String = "/script=" & "C:\Users\operator\Desktop\WINSCP_Packages\SGP1.txt"

        Call Shell(programname & "winscp.com " & Q & scirptfile & Q, AppWinStyle.NormalNoFocus, False, -1)
    End Sub

    Public Sub winscpDEMO()
        Const Q As String = """"

        Dim programname As String = "C:\Program Files (x86)\WinSCP\"
        Dim scirptfile As String = "/script=" & "C:\Users\operator\Desktop\WINSCP_Packages\DEMO.txt"

        Call Shell(programname & "winscp.com " & Q & scirptfile & Q, AppWinStyle.NormalNoFocus, False, -1)
    End Sub

    Public Sub winscpSGP04()
        Const Q As String = """"

        Dim programname As String = "C:\Program Files (x86)\WinSCP\"
        Dim scirptfile As String = "/script=" & "C:\Users\operator\Desktop\WINSCP_Packages\SGP04.txt"

        Call Shell(programname & "winscp.com " & Q & scirptfile & Q, AppWinStyle.NormalNoFocus, False, -1)
    End Sub

    ''' <summary>
    ''' Diff variants point at the *_diff script files; among the runners, only the PK, SG1, SGP04
    ''' and SGP1 diffs are launched.
    ''' </summary>
    Public Sub winscpCHINA_diff()
        Const Q As String = """"

        Dim programname As String = "C:\Program Files (x86)\WinSCP\"
        Dim scirptfile As String = "/script=" & "C:\Users\operator\Desktop\WINSCP_Packages\China_diff.txt"

        Call Shell(programname & "winscp.com " & Q & scirptfile & Q, AppWinStyle.NormalNoFocus, False, -1)
    End Sub
    Public Sub winscpPK_diff()
        Const Q As String = """"

        Dim programname As String = "C:\Program Files (x86)\WinSCP\"
        Dim scirptfile As String = "/script=" & "C:\Users\operator\Desktop\WINSCP_Packages\PK_diff.txt"

        Call Shell(programname & "winscp.com " & Q & scirptfile & Q, AppWinStyle.NormalNoFocus, False, -1)
    End Sub
    Public Sub winscpSG1_diff()
        Const Q As String = """"

        Dim programname As String = "C:\Program Files (x86)\WinSCP\"
        Dim scirptfile As String = "/script=" & "C:\Users\operator\Desktop\WINSCP_Packages\SG1_diff.txt"

        Call Shell(programname & "winscp.com " & Q & scirptfile & Q, AppWinStyle.NormalNoFocus, False, -1)
    End Sub

    Public Sub winscpSGP1_diff()
        Const Q As String = """"

        Dim programname As String = "C:\Program Files (x86)\WinSCP\"
        Dim scirptfile As String = "/script=" & "C:\Users\operator\Desktop\WINSCP_Packages\SGP1_diff.txt"

        Call Shell(programname & "winscp.com " & Q & scirptfile & Q, AppWinStyle.NormalNoFocus, False, -1)
    End Sub

    Public Sub winscpDEMO_diff()
        Const Q As String = """"

        Dim programname As String = "C:\Program Files (x86)\WinSCP\"
        Dim scirptfile As String = "/script=" & "C:\Users\operator\Desktop\WINSCP_Packages\DEMO_diff.txt"

        Call Shell(programname & "winscp.com " & Q & scirptfile & Q, AppWinStyle.NormalNoFocus, False, -1)
    End Sub

    Public Sub winscpSGP04_diff()
        Const Q As String = """"

        Dim programname As String = "C:\Program Files (x86)\WinSCP\"
        Dim scirptfile As String = "/script=" & "C:\Users\operator\Desktop\WINSCP_Packages\SGP04_diff.txt"

        Call Shell(programname & "winscp.com " & Q & scirptfile & Q, AppWinStyle.NormalNoFocus, False, -1)
    End Sub

    ''' <summary>
    ''' Launches the pk_product script, with the same fire-and-forget behaviour as the other subs.
    ''' </summary>
    Public Sub winscp_pk_product()
        Const Q As String = """"

        Dim programname As String = "C:\Program Files (x86)\WinSCP\"
        Dim scirptfile As String = "/script=" & "C:\Users\operator\Desktop\WINSCP_Packages\pk_product.txt"

        Call Shell(programname & "winscp.com " & Q & scirptfile & Q, AppWinStyle.NormalNoFocus, False, -1)
    End Sub
End Module
