' Merges calibration parameters from a reference parameter set into a destination set whose
' firmware names the same parameters differently, scaling some values on the way. Two grids show
' the sets: the source grid is filled from a file, and the destination grid from a file or, in
' board mode, from RecParBoard. Obe10_Vers_List maps each valve row to its firmware text for each
' boot size. Obe10_Par_List maps a reference parameter name (column 3) to the name each firmware
' column uses, with scale factors in columns 1 and 2. fill_fwList fills the destination firmware
' combo so that its item index equals the row index in Obe10_Vers_List, and Btn_Convert_Click and
' Ckb_Board_CheckedChanged rely on that index directly.
Imports System.Globalization

Public Class CrlParMergeComparevb

    ''' <summary>
    ''' Parameter sets behind the destination and source grids. They start with empty parameter
    ''' lists until a file is loaded into them.
    ''' </summary>
    Dim RecParDest, RecParSource As ClsStoreSet
    ''' <summary>
    ''' Parameter set shown in board mode, and saved instead of RecParDest while Ckb_Board is
    ''' checked. It is never assigned in this class, so it must be set before the box is checked,
    ''' because board mode reads its Param list straight away.
    ''' </summary>
    Public RecParBoard As ClsStoreSet


    ''' <summary>
    ''' Opens the folder browser at the directory of the current text, if there is one, and writes
    ''' back the chosen folder path rather than a file name.
    ''' </summary>
    Private Sub Btn_Select_Dest_Click(sender As Object, e As EventArgs) Handles Btn_Select_Dest.Click
        If Txb_File_Dest.Text<>"" Then FolderBrowserDialog1.SelectedPath=IO.Path.GetDirectoryName(Txb_File_Dest.Text)
        If FolderBrowserDialog1.ShowDialog()=System.Windows.Forms.DialogResult.OK Then
            Txb_File_Dest.Text=FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Works like the destination picker, but for the reference path. Both share
    ''' FolderBrowserDialog1, so when this text box is empty the browser opens wherever it was last
    ''' left, possibly by the other picker.
    ''' </summary>
    Private Sub Btn_Select_Ref_Click(sender As Object, e As EventArgs) Handles Btn_Select_Ref.Click
        If Txb_File_Ref.Text<>"" Then FolderBrowserDialog1.SelectedPath=IO.Path.GetDirectoryName(Txb_File_Ref.Text)
        If FolderBrowserDialog1.ShowDialog()=System.Windows.Forms.DialogResult.OK Then
            Txb_File_Ref.Text=FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Each row holds a valve type, its firmware text for the 16K boot (column 1) and for the 24K
    ''' boot (column 2); row 0 is a header. Cells are padded, so every reader replaces tabs and
    ''' trims trailing spaces before comparing. The 24K text must equal a heading in
    ''' Obe10_Par_ListHead for a conversion to find its column; for example, "DXE3J - L40" gives
    ''' "OBE10_FW v10.15.05", which is column 5.
    ''' </summary>
    Dim Obe10_Vers_List()() As String = New String()() {
                New String() {"Valvola      ", "Boot [16 kb]       ", "Boot [24 kb]       "},
                New String() {"DXE3J - L01  ", "v06.05.01          ", "OBE10_FW v06.15.03 "},
                New String() {"DXE3J - L02  ", "v06.05.01          ", "OBE10_FW v06.15.03 "},
                New String() {"DXE3J - L05 S", "v06.05.01          ", "OBE10_FW v06.15.03 "},
                New String() {"DXE3J - L05  ", "v10.10.3           ", "OBE10_FW v.15.00.01"},
                New String() {"DXE3J - L10 S", "v06.05.01          ", "OBE10_FW v06.15.03 "},
                New String() {"DXE3J - L10  ", "v10.10.3           ", "OBE10_FW v.15.00.01"},
                New String() {"DXE3J - L20  ", "v10.10.3           ", "OBE10_FW v.15.00.01"},
                New String() {"DXE3J - L40  ", "v10.05.01          ", "OBE10_FW v10.15.05 "},
                New String() {"DXPE5J       ", "OBE10_v10.32.16ks  ", "OBE10_FW v10.32.19 "},
                New String() {"DXPE7J       ", "OBE10_X8J v10.12.02", "OBE10_X8J v10.12.05"},
                New String() {"DXPE7J       ", "OBE10_X7J v10.13.01", "OBE10_X8J v10.12.05"},
                New String() {"DXPE8J       ", "OBE10_X8J v10.12.02", "OBE10_X8J v10.12.05"},
                New String() {"VED03MX - L05", "v10.10.3           ", "OBE10_FW v20.10.22 "},
                New String() {"VED03MX - L10", "v10.10.3           ", "OBE10_FW v20.10.22 "},
                New String() {"VED03MX - L20", "v10.10.3           ", "OBE10_FW v20.10.22 "},
                New String() {"VED03MX - L40", "v10.10.3           ", "OBE10_FW v20.10.22 "},
                New String() {"VED05MX      ", "OBE10_v10.32.16ks  ", "OBE10_FW v10.32.19 "},
                New String() {"VED07MX      ", "OBE10_X8J v10.12.02", "OBE10_X8J v10.12.05"},
                New String() {"VED07MX      ", "OBE10_X7J v10.13.01", "OBE10_X8J v10.12.05"},
                New String() {"VED08MX      ", "OBE10_X8J v10.12.02", "OBE10_X8J v10.12.05"}
                }
    ''' <summary>
    ''' Column headings searched by Btn_Convert to find the destination firmware column. They repeat
    ''' row 0 of Obe10_Par_List, so an index found here is valid in every row of that table. Indices
    ''' 0 to 2 are the code column and the two factor columns, which is why a match must be above 2.
    ''' </summary>
    Dim Obe10_Par_ListHead() As String = New String() {" xxxx",
            "K->24k",
            "K->16k",
            "OBE10_FW v12.50.04",
            "OBE10_FW v06.15.03",
            "OBE10_FW v10.15.05",
            "OBE10_FW v20.10.22",
            "OBE10_X8J v10.12.05",
            "OBE10_FW v10.32.19",
            "OBE10_FW v.15.00.01"}

    ''' <summary>
    ''' Each row maps one parameter. Column 0 is a code, columns 1 and 2 hold the scale factor for
    ''' the 24K and 16K boot, column 3 holds the reference name looked up in the source grid, and
    ''' columns 4 to 9 hold the name each firmware uses. A whitespace-only cell trims to an empty
    ''' string, and an empty factor means the value is copied unscaled. Factors are written with a
    ''' dot and parsed with en-US culture.
    ''' </summary>
    Dim Obe10_Par_List()() As String = New String()() {
                New String() {" xxxx",
                                                                                           "K->24k",
                                                                                           "K->16k",
                                                                                           "OBE10_FW v12.50.04",
                                                                                           "OBE10_FW v06.15.03",
                                                                                           "OBE10_FW v10.15.05",
                                                                                           "OBE10_FW v20.10.22",
                                                                                           "OBE10_X8J v10.12.05",
                                                                                           "OBE10_FW v10.32.19",
                                                                                           "OBE10_FW v.15.00.01"},
                   New String() {"C000", "      ", "      ", "C.Reserved        ", "                  ", "                  ", "                  ", "                   ", "                  ", "                   "},
                   New String() {"C001", "      ", "      ", "C.HW_type         ", "C.HW_type         ", "C.HW_type         ", "C.HW_type         ", "C.HW_type          ", "C.HW_type         ", "C.HW_type          "},
                   New String() {"C002", "      ", "      ", "C.HW_S/N          ", "C.HW_S/N          ", "C.HW_S/N          ", "C.HW_S/N          ", "C.HW_S/N           ", "C.HW_S/N          ", "C.HW_S/N           "},
                   New String() {"C003", "      ", "      ", "C.Production      ", "C.Production      ", "C.Production      ", "C.Production	     ", "C.Production       ", "C.Production      ", "C.Production	     "},
                   New String() {"C004", "      ", "      ", "C.Valve_Type      ", "C.Valve_Type      ", "C.Valve_Type      ", "C.Valve_Type	     ", "C.Valve_Type       ", "C.Valve_Type      ", "C.Valve_Type	     "},
                   New String() {"C005", "      ", "      ", "C.Valve_S/N       ", "C.Valve_S/N       ", "C.Valve_S/N       ", "C.Valve_S/N       ", "C.Valve_S/N        ", "C.Valve_S/N       ", "C.Valve_S/N        "},
                   New String() {"C006", "      ", "      ", "C.SpecialCode     ", "                  ", "                  ", "                  ", "  				    ", "C.SpecialCode     ", "                   "},
                   New String() {"C007", "      ", "      ", "C.Pressure	       ", "C.nomPress        ", "C.nomPress        ", "C.Pressure        ", "C.Pressure         ", "C.Pressure        ", "C.Pressure         "},
                   New String() {"C008", "      ", "      ", "C.Flow            ", "C.nomFlow         ", "C.nomFlow         ", "C.Flow            ", "C.Flow             ", "C.Flow            ", "C.Flow             "},
                   New String() {"C009", "      ", "      ", "C.Vctrl_coeff     ", "                  ", "                  ", "                  ", "  				    ", "				  ", "                   "},
                   New String() {"C010", "      ", "      ", "C.Vctrl_off       ", "                  ", "                  ", "                  ", "  				    ", "		          ", "                   "},
                   New String() {"C011", "      ", "      ", "C.Vpwr_coeff      ", "                  ", "                  ", "                  ", "  				    ", "			      ", "                   "},
                   New String() {"C012", "      ", "      ", "C.Vpwr_off        ", "                  ", "                  ", "                  ", "  				    ", "			  	  ", "                   "},
                   New String() {"C013", "      ", "      ", "C.R1_Vcoeff       ", "C.Cref0VCoeff     ", "C.C1_VCoeff	   ", "C.R1_Vcoeff	     ", "C.R1_Vcoeff	    ", "C.R1_Vcoeff       ", "C.R1_Vcoeff	     "},
                   New String() {"C014", "      ", "0.125 ", "C.R1_Voff         ", "C.Cref0VOff       ", "C.C1_VOff	       ", "C.R1_Voff	     ", "C.R1_Voff	        ", "C.R1_Voff         ", "C.R1_Voff	         "},
                   New String() {"C015", "      ", "      ", "C.R1_Icoeff       ", "C.Cref0ICoeff     ", "C.C1_ICoeff	   ", "C.R1_Icoeff	     ", "C.R1_Icoeff	    ", "C.R1_Icoeff       ", "C.R1_Icoeff	     "},
                   New String() {"C016", "      ", "0.125 ", "C.R1_Ioff         ", "C.Cref0IOff	     ", "C.C1_IOff	       ", "C.R1_Ioff	     ", "C.R1_Ioff	        ", "C.R1_Ioff         ", "C.R1_Ioff	         "},
                   New String() {"C017", "      ", "      ", "C.R1_maxN         ", "			         ", "	               ", " 	             ", " 	                ", "C.R1_maxN         ", "                   "},
                   New String() {"C018", "      ", "      ", "C.R1_minN         ", "			         ", "	               ", " 	             ", " 	                ", "C.R1_minN         ", "                   "},
                   New String() {"C019", "      ", "      ", "C.R1_Trigger      ", "			         ", "	               ", " 	             ", " 	                ", "C.R1_Trigger      ", "                   "},
                   New String() {"C020", "      ", "      ", "C.R1_minP         ", "		             ", "	               ", " 	             ", " 					", "C.R1_minP         ", "                   "},
                   New String() {"C021", "      ", "      ", "C.R1_maxP         ", "		             ", "	               ", " 	             ", " 		            ", "C.R1_maxP         ", "                   "},
                   New String() {"C022", "      ", "      ", "C.R2_Vcoeff       ", "C.Cref1VCoeff	 ", "C.C2_VCoeff	   ", "C.R2_Vcoeff	     ", "C.R2_Vcoeff	    ", "C.R2_Vcoeff       ", "C.R2_Vcoeff	     "},
                   New String() {"C023", "      ", "0.125 ", "C.R2_Voff         ", "C.Cref1VOff	     ", "C.C2_VOff	       ", "C.R2_Voff	     ", "C.R2_Voff          ", "C.R2_Voff         ", "C.R2_Voff	         "},
                   New String() {"C024", "      ", "      ", "C.R2_Icoeff       ", "C.Cref1ICoeff     ", "C.C2_ICoeff       ", "C.R2_Icoeff	     ", "C.R2_Icoeff        ", "C.R2_Icoeff       ", "C.R2_Icoeff	     "},
                   New String() {"C025", "      ", "0.125 ", "C.R2_Ioff         ", "C.Cref1IOff	     ", "C.C2_IOff	       ", "C.R2_Ioff	     ", "C.R2_Ioff	        ", "C.R2_Ioff         ", "C.R2_Ioff	         "},
                   New String() {"C026", "      ", "      ", "C.F1_Vcoeff       ", "C.Lvdt0VCoeff     ", "C.F1_VCoeff       ", "C.F1_Vcoeff	     ", "C.F1_Vcoeff	    ", "C.F1_Vcoeff       ", "C.F1_Vcoeff	     "},
                   New String() {"C027", "      ", "0.125 ", "C.F1_Voff         ", "C.Lvdt0VOff	     ", "C.F1_VOff	       ", "C.F1_Voff	     ", "C.F1_Voff	        ", "C.F1_Voff         ", "C.F1_Voff	         "},
                   New String() {"C028", "      ", "      ", "C.F1_Icoeff       ", "C.Lvdt0ICoeff	 ", "C.F1_ICoeff	   ", "C.F1_Icoeff	     ", "C.F1_Icoeff	    ", "C.F1_Icoeff       ", "C.F1_Icoeff	     "},
                   New String() {"C029", "      ", "0.125 ", "C.F1_Ioff         ", "C.Lvdt0IOff	     ", "C.F1_IOff	       ", "C.F1_Ioff	     ", "C.F1_Ioff	        ", "C.F1_Ioff         ", "C.F1_Ioff	         "},
                   New String() {"C030", "      ", "      ", "C.F1_Scale        ", "                  ", "                  ", "                  ", "  				    ", "			  	  ", "                   "},
                   New String() {"C031", "      ", "      ", "C.F2_Vcoeff       ", "C.Lvdt1VCoef	     ", "C.F2_VCoef	       ", "C.F2_Vcoef        ", "C.F2_Vcoef         ", "C.F2_Vcoef        ", "C.F2_Vcoef         "},
                   New String() {"C032", "      ", "0.125 ", "C.F2_Voff         ", "C.Lvdt1VOff	     ", "C.F2_VOff	       ", "C.F2_Voff	     ", "C.F2_Voff	        ", "C.F2_Voff         ", "C.F2_Voff	         "},
                   New String() {"C033", "      ", "      ", "C.F2_Icoeff       ", "C.Lvdt1ICoef	     ", "C.F2_ICoef	       ", "C.F2_Icoef        ", "C.F2_Icoef	        ", "C.F2_Icoef        ", "C.F2_Icoef         "},
                   New String() {"C034", "      ", "0.125 ", "C.F2_Ioff         ", "C.Lvdt1IOff	     ", "C.F2_IOff	       ", "C.F2_Ioff	     ", "C.F2_Ioff	        ", "C.F2_Ioff         ", "C.F2_Ioff	         "},
                   New String() {"C035", "      ", "      ", "C.F2_Scale        ", "                  ", "                  ", "                  ", "  				    ", "  			  	  ", "                   "},
                   New String() {"C036", "1.250 ", "1.250 ", "C.CA_Vcoeff       ", "C.Cfbk0VCoef	     ", "C.CSA_VCoef	   ", "C.CA_Vcoef	     ", "C.CA_Vcoef	        ", "C.CA_Vcoef        ", "C.CA_Vcoef	     "},
                   New String() {"C037", "      ", "0.125 ", "C.CA_Voff         ", "C.Cfbk0VOff	     ", "C.CSA_VOff	       ", "C.CA_Voff	     ", "C.CA_Voff	        ", "C.CA_Voff         ", "C.CA_Voff	         "},
                   New String() {"C038", "1.250 ", "1.250 ", "C.CB_Vcoeff       ", "C.Cfbk1VCoef	     ", "C.CSB_VCoef	   ", "C.CB_Vcoef        ", "C.CB_Vcoef         ", "C.CB_Vcoef        ", "C.CB_Vcoef         "},
                   New String() {"C039", "      ", "0.125 ", "C.CB_Voff         ", "C.Cfbk1VOff	     ", "C.CSB_VOff	       ", "C.CB_Voff         ", "C.CB_Voff	        ", "C.CB_Voff         ", "C.CB_Voff          "},
                   New String() {"C040", "      ", "      ", "C.M1_Input        ", "		             ", "	               ", " 	             ", " 			        ", "C.M1_Input        ", "                   "},
                   New String() {"C041", "      ", "      ", "C.M1_Vcoeff       ", "C.OM0VCoef	     ", "C.M1_VCoef	       ", "C.M1_Vcoef	     ", "C.M1_Vcoef	        ", "C.M1_Vcoef        ", "C.M1_Vcoef	     "},
                   New String() {"C042", "      ", "      ", "C.M1_Voff         ", "C.OM0VOff	     ", "C.M1_VOff	       ", "C.M1_Voff	     ", "C.M1_Voff	        ", "C.M1_Voff         ", "C.M1_Voff	         "},
                   New String() {"C043", "      ", "      ", "C.M1_Icoeff       ", "C.OM0ICoef	     ", "C.M1_ICoef	       ", "C.M1_Icoef	     ", "C.M1_Icoef	        ", "C.M1_Icoef        ", "C.M1_Icoef	     "},
                   New String() {"C044", "      ", "      ", "C.M1_Ioff         ", "C.OM0IOff	     ", "C.M1_IOff	       ", "C.M1_Ioff	     ", "C.M1_Ioff	        ", "C.M1_Ioff         ", "C.M1_Ioff	         "},
                   New String() {"C045", "      ", "      ", "C.M2_Vcoeff       ", "C.OM1VCoef	     ", "C.M2_VCoef	       ", "C.M2_Vcoef	     ", "C.M2_Vcoef	        ", "C.M2_Vcoef        ", "C.M2_Vcoef	     "},
                   New String() {"C046", "      ", "      ", "C.M2_Voff         ", "C.OM1VOff	     ", "C.M2_VOff	       ", "C.M2_Voff	     ", "C.M2_Voff	        ", "C.M2_Voff         ", "C.M2_Voff	         "},
                   New String() {"C047", "      ", "      ", "C.M2_Icoeff       ", "C.OM1ICoef        ", "C.M2_ICoef	       ", "C.M2_Icoef	     ", "C.M2_Icoef	        ", "C.M2_Icoef        ", "C.M2_Icoef	     "},
                   New String() {"C048", "      ", "      ", "C.M2_Ioff         ", "C.OM1IOff	     ", "C.M2_IOff	       ", "C.M2_Ioff	     ", "C.M2_Ioff	        ", "C.M2_Ioff         ", "C.M2_Ioff	         "},
                   New String() {"C049", "      ", "      ", "C.Text_coeff      ", "                  ", "                  ", "                  ", "					", "			   	  ", "                   "},
                   New String() {"C050", "      ", "      ", "C.Text_off        ", "                  ", "                  ", "                  ", "					", "				  ", "                   "},
                   New String() {"C051", "      ", "      ", "C.Fx_offTcomp     ", "                  ", "                  ", "                  ", "					", "				  ", "                   "},
                   New String() {"C052", "      ", "      ", "C.CA_resAmbT      ", "                  ", "                  ", "                  ", "					", "				  ", "                   "},
                   New String() {"C053", "      ", "      ", "C.CB_resAmbT      ", "                  ", "                  ", "                  ", "					", "				  ", "                   "},
                   New String() {"C054", "      ", "      ", "C.TrackChanges    ", "                  ", "C.TrackChanges    ", "                  ", "					", "				  ", "C.TrackChanges     "},
                   New String() {"C055", "      ", "      ", "                  ", "C.ZeroOffset      ", "                  ", "                  ", "					", "				  ", "                   "}}


    ''' <summary>
    ''' Gives both working sets zero-length parameter arrays (upper bound -1) and clears both
    ''' firmware combos. It also applies the main form's user level to both grids before any file is
    ''' loaded.
    ''' </summary>
    Private Sub CrlParMergeComparevb_Load(sender As Object, e As EventArgs) Handles Me.Load
        RecParDest=New ClsStoreSet()
        RecParDest.Param.ParmList=New IxdeDex.Communication.SOLVETROProtocol.Stc_ParRow(-1) {}
        RecParSource=New ClsStoreSet()
        RecParSource.Param.ParmList=New IxdeDex.Communication.SOLVETROProtocol.Stc_ParRow(-1) {}

        Cbx_revFw_Dest.Items.Clear()
        CrlParam_dest.SetUserLevel(FrmMain.Instance.Ctlr_Userlevel_Main)

        Cbx_revFw_Ref.Items.Clear()
        CrlParam_source.SetUserLevel(FrmMain.Instance.Ctlr_Userlevel_Main)
    End Sub

    ''' <summary>
    ''' Loads a file into RecParDest through the main form's file manager. Only on OK does it refill
    ''' the firmware list for the current board and boot choice and rebuild the destination grid
    ''' with the live communication object.
    ''' </summary>
    Private Sub Btn_Load_Dest_Click(sender As Object, e As EventArgs) Handles Btn_Load_Dest.Click
        If FrmMain.Instance.FileMan.Load(OpenFileDialog1, RecParDest, True)=System.Windows.Forms.DialogResult.OK Then
            Txb_File_Dest.Text=OpenFileDialog1.FileName
            ' The board and boot combo indices are cast straight to their enums, so the combo
            ' items must be in the same order as the enum values.
            fill_fwList(Cbx_revFw_Dest, CType(Cbx_BoardType.SelectedIndex, ClsHwCom.enBoardType), CType(Cbx_BootType.SelectedIndex, ClsHwCom.En_EE_SizeHole))
            CrlParam_dest.ListClear()
            CrlParam_dest.ListAddPar(FrmMain.Instance.CrlComm.vCom, RecParDest.Param.ParmList)
            CrlParam_dest.DGW_Param.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Loads the reference file into RecParSource. The reference is always treated as firmware
    ''' v12.50.04, whose names fill column 3 of Obe10_Par_List, so its combo is locked to that
    ''' single entry.
    ''' </summary>
    Private Sub Btn_Load_Ref_Click(sender As Object, e As EventArgs) Handles Btn_Load_Ref.Click
        If FrmMain.Instance.FileMan.Load(OpenFileDialog1, RecParSource, True)=System.Windows.Forms.DialogResult.OK Then
            Txb_File_Ref.Text=OpenFileDialog1.FileName
            Cbx_revFw_Ref.Items.Clear()
            Cbx_revFw_Ref.Items.Add("OBE10_FW v12.50.04")
            Cbx_revFw_Ref.SelectedIndex=0
            Cbx_revFw_Ref.Enabled=False
            CrlParam_source.ListClear()
            ' Unlike the destination grid, the source grid is built without the communication
            ' object.
            CrlParam_source.ListAddPar(Nothing, RecParSource.Param.ParmList)
            CrlParam_source.DGW_Param.Refresh()
        End If
    End Sub

    Private Sub Btn_Save_Dest_Click(sender As Object, e As EventArgs) Handles Btn_Save_Dest.Click
        ' OpenFileDialog1 serves both Load buttons, so the suggested name is that of the last file
        ' loaded on either side.
        SaveFileDialog1.FileName=IO.Path.GetFileName(OpenFileDialog1.FileName)
        FrmMain.Instance.FileMan.Store(SaveFileDialog1, If(Ckb_Board.Checked, RecParBoard, RecParDest))
    End Sub

    ''' <summary>
    ''' Copies each mapped parameter from the source grid into the destination grid under the
    ''' destination firmware's name, scaling it when the row has a factor for the chosen boot size.
    ''' Rows whose name is missing in either grid are skipped. An exception in any row raises one
    ''' summary message at the end, and the loop carries on with the next row.
    ''' </summary>
    Private Sub Btn_Convert_Click(sender As Object, e As EventArgs) Handles Btn_Convert.Click
        Dim conversionFailed As Boolean=False
        Dim factorCol As Integer=-1
        Dim refNameCol As Integer=-1
        ' Column of Obe10_Par_List that holds the names for the destination firmware. It stays -1
        ' when no heading matches, and then nothing is copied.
        Dim RevFw_Idx_inOBE10parList As Integer=-1
        Dim oldBackColor As Color
        If Cbx_revFw_Dest.SelectedIndex<0 Then
            MsgBox("Select the destination firmware first !")
            Exit Sub
        End If
        oldBackColor=Btn_Convert.BackColor
        ' The button stays red while rows are converted and gets its old colour back at the end,
        ' even when some rows failed.
        Btn_Convert.BackColor=Color.Red
        Dim isBoot16k As Boolean=(Cbx_BootType.SelectedIndex=ClsHwCom.En_EE_SizeHole.EE_16K)
        ' The combo index is used directly as a row of Obe10_Vers_List, which holds because
        ' fill_fwList adds one item per row, header included. Column 1 is the 16K text and column
        ' 2 the 24K text.
        Dim RevFw_text As String =Obe10_Vers_List(Cbx_revFw_Dest.SelectedIndex)(IIf(isBoot16k, 1, 2)).Replace(vbTab, " ").TrimEnd(" ")
        Dim BT_Rev_text As String=""

        ' Column 3 holds the reference firmware names, the same firmware the source combo is
        ' locked to.
        refNameCol=3
        ' Turns the chosen firmware into the 24K text that heads a column of Obe10_Par_List. It
        ' also picks the scale column: 2 ("K->16k") for the 16K boot, 1 ("K->24k") otherwise. A
        ' 16K text such as "v10.10.3" stands in several rows with different 24K firmware, so the
        ' 16K boot takes the chosen row itself.
        For Each le As String() In Obe10_Vers_List
            If isBoot16k Then
                If le Is Obe10_Vers_List(Cbx_revFw_Dest.SelectedIndex) Then
                    BT_Rev_text=le(2).Replace(vbTab, " ").TrimEnd(" ")
                    factorCol=2
                    Exit For
                End If
            Else
                If RevFw_text=le(2).Replace(vbTab, " ").TrimEnd(" ") Then
                    BT_Rev_text=le(2).Replace(vbTab, " ").TrimEnd(" ")
                    factorCol=1
                    Exit For
                End If
            End If
        Next

        ' Finds the heading equal to the 24K text. For example, a 16K boot with row "VED03MX -
        ' L20" gives "OBE10_FW v20.10.22", which is column 6, with factor column 2. Choosing row 0
        ' (the header) matches no heading and leaves -1.
        For parIdx As Integer=0 To Obe10_Par_ListHead.Length-1
            If Obe10_Par_ListHead(parIdx).Replace(vbTab, " ").TrimEnd(" ")=BT_Rev_text Then
                RevFw_Idx_inOBE10parList=parIdx
                Exit For
            End If
        Next

        ' Requiring a value above 2 rules out both the not-found -1 and the code and factor
        ' columns.
        If RevFw_Idx_inOBE10parList>2 Then
            For Each le As String() In Obe10_Par_List
                Try
                    Dim DestCn As String=le(RevFw_Idx_inOBE10parList).Replace(vbTab, " ").TrimEnd(" ")
                    Dim refCn As String=le(refNameCol).Replace(vbTab, " ").TrimEnd(" ")
                    Dim factor As String=le(factorCol).Replace(vbTab, " ").TrimEnd(" ")
                    ' If either lookup returns Nothing, the row is skipped. This is how a blank
                    ' name in a firmware column leads to no copy.
                    Dim ParSrc As IxdeDex.Communication.SOLVETROProtocol.Stc_ParRow=CrlParam_source.SearchParam(refCn)
                    Dim ParDst As IxdeDex.Communication.SOLVETROProtocol.Stc_ParRow=CrlParam_dest.SearchParam(DestCn)
                    If ParSrc IsNot Nothing And ParDst IsNot Nothing Then
                        Dim Valsrc As Object=CrlParam_source.ValueParam(refCn)
                        If factor<>"" Then
                            ' The value becomes an Int64, is multiplied by the factor as a Single,
                            ' and is rounded back to Int64, with halves going to the even number.
                            ' For example, 1000 with factor 0.125 gives 125, 12 gives 1.5 and so
                            ' 2, and 20 gives 2.5 and so 2. A value that cannot be read as a
                            ' number throws and marks the run as failed.
                            Dim num As Int64=CLng(Valsrc)
                            Dim scl As Single=num*Convert.ToSingle(factor, New CultureInfo("en-US"))
                            num=scl
                            Valsrc=num
                        End If
                        ' Values without a factor are written exactly as the source grid returned
                        ' them.
                        CrlParam_dest.ValueParamSet(DestCn, Valsrc)
                    End If
                Catch ex As Exception
                    ' A failure in one row does not stop the remaining rows.
                    conversionFailed=True
                End Try
            Next
        End If
        If conversionFailed Then
            MsgBox("Some parameters were not converted !")
        End If
        Btn_Convert.BackColor=oldBackColor
    End Sub

    ''' <summary>
    ''' Board mode shows RecParBoard in the destination grid and selects the firmware row that
    ''' matches the connected board's version.
    ''' </summary>
    Private Sub Ckb_Board_CheckedChanged(sender As Object, e As EventArgs) Handles Ckb_Board.CheckedChanged

        If Ckb_Board.Checked Then
            Btn_Load_Ref.Enabled=False
            Txb_File_Dest.Enabled=False
            Btn_Select_Dest.Enabled=False
            ' The version is looked up first among the 16K texts, then among the 24K texts. A 24K
            ' match is applied second, so it overrides any 16K settings. A version found in
            ' neither column leaves the combos as they were.
            Dim fwV As String =FrmMain.Instance.CrlComm.vCom.VersFw
            For idx As Integer=0 To Obe10_Vers_List.Length-1
                If fwV=Obe10_Vers_List(idx)(1).Replace(vbTab, " ").TrimEnd(" ") Then
                    Cbx_BootType.SelectedIndex=ClsHwCom.En_EE_SizeHole.EE_16K
                    ' The board type's enum value is used as the combo index, the reverse of the
                    ' cast in the Load buttons.
                    Cbx_BoardType.SelectedIndex=FrmMain.Instance.CrlComm.vCom.BoardType
                    fill_fwList(Cbx_revFw_Dest, CType(Cbx_BoardType.SelectedIndex, ClsHwCom.enBoardType), CType(Cbx_BootType.SelectedIndex, ClsHwCom.En_EE_SizeHole))
                    ' This index works because fill_fwList lists every row of Obe10_Vers_List in
                    ' order for Obe10 and for board types it does not name.
                    Cbx_revFw_Dest.SelectedIndex=idx
                    Exit For
                End If
            Next
            For idx As Integer=0 To Obe10_Vers_List.Length-1
                If fwV=Obe10_Vers_List(idx)(2).Replace(vbTab, " ").TrimEnd(" ") Then
                    Cbx_BootType.SelectedIndex=ClsHwCom.En_EE_SizeHole.EE_24K
                    Cbx_BoardType.SelectedIndex=FrmMain.Instance.CrlComm.vCom.BoardType
                    fill_fwList(Cbx_revFw_Dest, CType(Cbx_BoardType.SelectedIndex, ClsHwCom.enBoardType), CType(Cbx_BootType.SelectedIndex, ClsHwCom.En_EE_SizeHole))
                    Cbx_revFw_Dest.SelectedIndex=idx
                    Exit For
                End If
            Next
            ' Only Obe10 boards can convert. The reference loader, disabled above, is enabled
            ' again only for them.
            If FrmMain.Instance.CrlComm.vCom.BoardType=ClsHwCom.enBoardType.Obe10 Then
                Btn_Convert.Enabled=True
                Btn_Load_Ref.Enabled=True
            Else
                Btn_Convert.Enabled=False
            End If

            CrlParam_dest.ListClear()
            CrlParam_dest.ListAddPar(FrmMain.Instance.CrlComm.vCom, RecParBoard.Param.ParmList)
            CrlParam_dest.DGW_Param.Refresh()
        Else
            ' Unchecking re-enables the file controls but leaves the grid, the firmware selection
            ' and Btn_Convert as board mode set them.
            Btn_Load_Ref.Enabled=True
            Txb_File_Dest.Enabled=True
            Btn_Select_Dest.Enabled=True
        End If
    End Sub

    ''' <summary>
    ''' Refills a firmware combo from Obe10_Vers_List with one item per row, header included, so
    ''' item index equals row index. Edm, Obe5 and Obe50 get an empty list. Obe10 shows the name and
    ''' one firmware text, and any other board type shows the name and both texts.
    ''' </summary>
    Private Sub fill_fwList(ByRef Cbx As ComboBox, boardtype As ClsHwCom.enBoardType, Boottype As ClsHwCom.En_EE_SizeHole)
        Dim BT_Rev_idx As Integer
        Cbx.Items.Clear()
        Select Case boardtype
            Case ClsHwCom.enBoardType.Edm
            Case ClsHwCom.enBoardType.Obe10
                ' Column 1 is shown only when Boottype is FW_BOOT; every other value shows the 24K
                ' column.
                BT_Rev_idx=IIf(Boottype=ClsHwCom.En_EE_SizeHole.FW_BOOT, 1, 2)
                For Each le As String() In Obe10_Vers_List
                    ' The name is padded to 13 characters and the text to 20, so the parts line up
                    ' in a fixed-width font, as in "DXE3J - L01   : v06.05.01           ".
                    Cbx.Items.Add(String.Format("{0,-13} : {1,-20}", le(0).Replace(vbTab, " ").TrimEnd(" "), le(BT_Rev_idx).Replace(vbTab, " ").TrimEnd(" ")))
                Next
            Case ClsHwCom.enBoardType.Obe5
            Case ClsHwCom.enBoardType.Obe50
            Case Else
                For Each le As String() In Obe10_Vers_List
                    Cbx.Items.Add(String.Format("{0,-13} : {1,-20} : {2,-20}", le(0).Replace(vbTab, " ").TrimEnd(" "), le(1).Replace(vbTab, " ").TrimEnd(" "), le(2).Replace(vbTab, " ").TrimEnd(" ")))
                Next
        End Select

    End Sub

End Class
