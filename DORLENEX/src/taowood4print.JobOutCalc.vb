' Turns print requests into output, based on each job's printitem value. MultiJobPrint breaks a
' composite job into sub-items and passes them to MulutiFusezu, which prints every sub-item floor
' by floor. JobCalc always calls CalcClassSet first, so the g_appdata objects a type needs are
' created before its calculations run. JobTextOut, JobTableOut and JobElevateOut then write their
' text, tables and figures through g_print, starting at its current Y. The helper functions supply
' the margins, titles, axis origin and clip area that these outputs use, and they share the module
' fields m_scale, m_originx, m_originy and m_cliparea.
Option Compare Text
Option Explicit On

Imports TAO_PRINT

Imports zenteNix
Imports zenteNix.taogrfx
Imports zenteNix.taovalue

Partial Module taowood4print

#Region "印刷データ"

    ''' <summary> まとまった印刷をおこなう </summary>
    ''' <param name="job">印刷種</param>
    Friend Sub MultiJobPrint(ByRef job As Printitemlist)

        ' Each case that needs it sizes prnitem with ReDim before filling it, and the array length
        ' later sets how many sub-items MulutiFusezu prints for each floor.
        Dim prnitem() As Printitemlist
        Dim prnjob As Printtype
        ' printitem values not listed here do nothing at all in this method.
        Select Case job.printitem
            Case Printtype.Horizon
                ReDim prnitem(3)
                prnjob = Printtype.HorizonPlan
                prnitem(0) = MakePrintFusezuItem(prnjob, "")
                prnjob = Printtype.HorizonJisinX
                prnitem(1) = MakePrintFusezuItem(prnjob, "")
                prnjob = Printtype.HorizonJisinY
                prnitem(2) = MakePrintFusezuItem(prnjob, "")
                prnjob = Printtype.HorizonRatio  '20140108有効は回数が違う場合は判定は無効になる
                ' HorizonRatio is the fourth and last sub-item, so on each floor it prints after
                ' the plan and the X and Y items.
                prnitem(3) = MakePrintFusezuItem(prnjob, "")

                ' The original job is passed along only to set the scale, while each prnitem entry
                ' decides what is drawn.
                MulutiFusezu(job, prnitem)

            Case Printtype.EarthWeight
                ' EarthWeight prints its figure first and then JisinPowerOut and ZEHLenOut, so the
                ' text follows the figure in the page flow. ZEHRei is the same without the
                ' JisinPowerOut step.
                JobFusezuOut(job)
                JisinPowerOut("")
                ZEHLenOut()

            Case Printtype.ZEHRei
                JobFusezuOut(job)
                ZEHLenOut()

            Case Printtype.QuaterValue
                ' JobCalc runs before the X and Y sub-items are built, so the QuaterValue
                ' calculations through g_clsrei46 are done before anything is drawn.
                JobCalc(job)
                prnjob = Printtype.QuaterValueX
                ReDim prnitem(1)
                prnitem(0) = MakePrintFusezuItem(prnjob, "")
                prnjob = Printtype.QuaterValueY
                prnitem(1) = MakePrintFusezuItem(prnjob, "")
                MulutiFusezu(job, prnitem)

            Case Printtype.HorizonJisin
                ReDim prnitem(1)
                prnjob = Printtype.HorizonJisinX
                prnitem(0) = MakePrintFusezuItem(prnjob, "")
                prnjob = Printtype.HorizonJisinY
                prnitem(1) = MakePrintFusezuItem(prnjob, "")
                MulutiFusezu(job, prnitem)

        End Select

    End Sub

    ''' <summary>
    ''' Saves m_scale, calls FusezuScaleSet with the parent job, then walks the floors from
    ''' g_totalkaisuu down to 1. On each floor it prints every sub-item in array order, each figure
    ''' followed by its answer text. For example, with 2 floors and the X and Y items the order is
    ''' (2,X), (2,Y), (1,X), (1,Y). If g_totalkaisuu is below 1, nothing prints.
    ''' </summary>
    Private Sub MulutiFusezu(ByRef job As Printitemlist, ByVal prnitem() As Printitemlist)

        Dim prnsize As Single
        ' count is the last index, not the length. For the four-item Horizon array it is 3.
        Dim count As Integer = prnitem.Length - 1
        Dim scale_ As Single = m_scale
        FusezuScaleSet(job)

        For kaicnt As Integer = g_totalkaisuu To 1 Step -1
            For i As Integer = 0 To count
                prnsize = FusezuKaiOut(kaicnt, prnitem(i))

                ' JobAnsOut runs right after the figure for the same floor and sub-item, so each
                ' answer text stays with its own drawing.
                JobAnsOut(prnitem(i), kaicnt)
            Next
        Next
        ' Puts back the value saved before FusezuScaleSet, so no scale change made during this run
        ' carries over to later jobs.
        m_scale = scale_
    End Sub

    ''' <summary>
    ''' Only WindMituke and WindValue do anything here. WindValue prints the legend, then the X
    ''' elevation (WindNews.東面) and the Y elevation (WindNews.南面), each followed by its own text.
    ''' </summary>
    Private Sub JobElevateOut(ByRef job As Printitemlist)

        Dim objty As String

        Dim tmpsize As Single
        Dim zux As Single = 0
        Dim zuy As Single = 0
        Select Case job.printitem
            Case Printtype.WindMituke
                Rei46Mituke()
            Case Printtype.WindValue

                ' The legend goes 5 below the current Y, and taoCurrentYadd(5) then adds another
                ' gap before the X elevation starts.
                tmpsize = g_print.tao_CurrentY
                objty = g_appdata.g_clswind.WindPowerHanrei
                g_print.TAO_String(objty, 10, tmpsize + 5, 0)
                g_print.taoCurrentYadd(5)

                ' The Y value returned by MitukeZu places the X-direction text 5 below the figure.
                ' The Y-direction block below follows the same pattern.
                tmpsize = MitukeZu(WindNews.東面, zux, zuy, "　　X方向　立面図")
                objty = g_appdata.g_clswind.WindPowerX()
                g_print.TAO_String(objty, 10, tmpsize + 5, 0)
                g_print.taoCurrentYadd(5)

                tmpsize = MitukeZu(WindNews.南面, zux, zuy, "　　Y方向　立面図")
                objty = g_appdata.g_clswind.WindPowerY()
                g_print.TAO_String(objty, 10, tmpsize + 5, 0)
                g_print.taoCurrentYadd(5)

        End Select

    End Sub

    ''' <summary>
    ''' ypos is passed along the Rei46 tables: each one starts at the Y value returned by the one
    ''' before it.
    ''' </summary>
    Private Sub JobTableOut(ByRef job As Printitemlist)
        Dim ypos As Single = g_print.tao_CurrentY
        Select Case job.printitem

            Case Printtype.ReiTable
                ' Creates g_clsrei46 only if it is missing, so an object built earlier keeps its
                ' results for ZEHNecessaryLenCalc.
                If g_appdata.g_clsrei46 Is Nothing Then g_appdata.g_clsrei46 = New clsrei46

                g_appdata.g_clsrei46.ZEHNecessaryLenCalc()
                ' The order is fixed: the seismic table, then the wind table, then Rei46Table,
                ' stacked down the page.
                ypos = Rei46JisinTable(ypos)
                ypos = Rei46WindTabel(ypos)
                Rei46Table(ypos)

            Case Printtype.ZEHRei
                ZEHLenOut()

            Case Printtype.ColmVNtable
                g_appdata.g_clscalc.ColmValueListTable(False)

            Case Printtype.ColmHNtable
                g_appdata.g_clscalc.EWallColmNTable(False)

            Case Printtype.JisinRatio
                ' JisinRatio and WindRatio share EwallRatioOut and differ only in the argument: 0
                ' for JisinRatio, 1 for WindRatio.
                g_appdata.g_clscalc.EwallRatioOut(0)

            Case Printtype.WindRatio
                g_appdata.g_clscalc.EwallRatioOut(1)

            Case Printtype.ColmSHD
                g_appdata.g_clscalc.ColmJointTable()
                ' Adds a 3-unit gap under the joint table before the next output.
                g_print.taoCurrentYadd(3)

            Case Printtype.KisoWeight

                ' g_kisotypeindex 1 selects FundationWeightCalc(0), and any other value selects
                ' FundationWeightCalc(1). JobTextOut uses the same mapping.
                If g_appdata.g_clskiso.g_kisotypeindex = 1 Then
                    g_appdata.g_clskiso.FundationWeightCalc(0)
                Else
                    g_appdata.g_clskiso.FundationWeightCalc(1)
                End If

        End Select

    End Sub
    ''' <summary>
    ''' Most cases call g_appdata objects without checking for Nothing, so they need CalcClassSet or
    ''' JobCalc to have created those objects first. BendValue is the only case here that creates
    ''' its own object.
    ''' </summary>
    Private Sub JobTextOut(ByRef job As Printitemlist)

        Select Case job.printitem

            Case Printtype.Cover
                CoverOut()

            Case Printtype.Gene
                ' Gene prints only when g_apptype is below AppType.Ｗ黄純, while Gene1 prints the
                ' same GenePrint1 text with no such check.
                If g_apptype < AppType.Ｗ黄純 Then
                    Dim objty As String = GenePrint1()
                    Dim xpos As Single = job.startx
                    Dim lastypos As Single = g_print.tao_CurrentY
                    ' The text goes at x 10 and the current Y of g_print.
                    g_print.TAO_String(objty, 10, lastypos, 0)
                End If

            Case Printtype.Gene1
                Dim objty As String = GenePrint1()
                Dim xpos As Single = job.startx
                Dim lastypos As Single = g_print.tao_CurrentY
                g_print.TAO_String(objty, 10, lastypos, 0)

            Case Printtype.Design
                GeneDesign(job)

            Case Printtype.Material
                GeneMaterial(job)

            Case Printtype.Load
                GeneLoad()

            Case Printtype.EwallSiyou
                g_appdata.g_clsewall.SiyouPrint(True)
                KatasujiCheckOut()

            Case Printtype.HinWallSiyou
                g_appdata.g_clshinwall.SiyouPrint(True, False)

            Case Printtype.ColmJointSiyou, Printtype.ColmReiJointSiyou
                g_appdata.g_clscolmjoint.SiyouPrint(False)

            Case Printtype.HorizonSiyou
                g_appdata.g_clshorizon.SiyouPrint(True)

            Case Printtype.BendValue
                If g_appdata.g_clsbend Is Nothing Then g_appdata.g_clsbend = New Clsbend

                ' BendValue sets m_scale to 10 while its calculation and output run, then restores
                ' the saved value so later jobs keep their scale.
                Dim scale_ As Single = m_scale

                m_scale = 10
                g_appdata.g_clsbend.Calc()
                g_appdata.g_clsbend.BendBeamWallOut()

                m_scale = scale_

            Case Printtype.ColmStanderd
                g_appdata.g_clscolmcalc.StanderdCalcOut(False)

            Case Printtype.ColmDetail
                ' When nothing is registered and ColmRegData is not empty, ColmCalcCustomSet is
                ' called to set up the data, and the count is read again. If the count is still
                ' zero, nothing is printed.
                Dim regcnt As Integer = g_appdata.g_clscolmcalc.ColmRegCount
                If regcnt = 0 Then
                    If g_appdata.ColmRegData <> "" Then
                        g_appdata.g_clscolmcalc.ColmCalcCustomSet()
                    End If
                End If
                regcnt = g_appdata.g_clscolmcalc.ColmRegCount
                If regcnt > 0 Then
                    g_appdata.g_clscolmcalc.ColmCalcOut()
                End If

            Case Printtype.ColmBDList
                g_appdata.g_clscolmcalc.ColmBDList(False)

            Case Printtype.ColmRatioList
                g_appdata.g_clscolmcalc.ColmNListTable(False)

            ' ColmDesign and ColmTension print nothing here. JobCalc does the ColmDesign
            ' calculation.
            Case Printtype.ColmDesign, Printtype.ColmTension

            ' In VB an empty Case does not fall through, so GirdDesign prints nothing and does not
            ' run GerdMemberTable.
            Case Printtype.GirdDesign
            Case Printtype.GirdMember
                GerdMemberTable()

            Case Printtype.GirdDetail
                g_appdata.g_clsgerdcalc.GerdCalcOut()

            Case Printtype.GirdAllowTable
                WoodAllowFilePrint()

            Case Printtype.Dodai
                g_appdata.g_clscalc.AnchorBoltOut(False)

            Case Printtype.NedaCalc
                g_appdata.g_clsneda.Calc()

            Case Printtype.TarukiCalc
                g_appdata.g_clstaruki.Calc()

            Case Printtype.MoyaCalc
                g_appdata.g_clsmoya.Calc()


            Case Printtype.ColmVerticalN
                VerticalUtiwake(False)
            Case Printtype.ColmHorizonN
                HorizonUtiwake()
            Case Printtype.HorizonCalcAns
                YukaGouseiDetailAnsOut()

            ' Kiso prints nothing here. JobCalc runs its KisoCalcInit.
            Case Printtype.Kiso

            Case Printtype.KisoWeight

                If g_appdata.g_clskiso.g_kisotypeindex = 1 Then
                    g_appdata.g_clskiso.FundationWeightCalc(0)
                Else
                    g_appdata.g_clskiso.FundationWeightCalc(1)
                End If

            Case Printtype.KisoTentou
                g_appdata.g_clskiso.KisoTentouOut()

            Case Printtype.KisoBase
                ' Kiso type 1 prints the NunoBaseCalc text, and any other type prints BetaStress.
                ' Both go at x 10 with a 3-unit gap after them.
                If g_appdata.g_clskiso.g_kisotypeindex = 1 Then
                    Dim objty As String = g_appdata.g_clskiso.NunoBaseCalc()
                    g_print.TAO_String(objty, 10)
                    g_print.taoCurrentYadd(3)
                Else
                    Dim objty As String = g_appdata.g_clskiso.BetaStress
                    g_print.TAO_String(objty, 10)
                    g_print.taoCurrentYadd(3)
                End If

            Case Printtype.NunoNejire
                Dim objty As String = g_appdata.g_clskiso.HensinKisoOut()
                g_print.TAO_String(objty, 10)
                g_print.taoCurrentYadd(3)

            Case Printtype.KisoFg
                ' g_kisotypeindex 1 calls KisoFgOut(1), and any other value calls KisoFgOut(2).
                If g_appdata.g_clskiso.g_kisotypeindex = 1 Then
                    g_appdata.g_clskiso.KisoFgOut(1)
                Else
                    g_appdata.g_clskiso.KisoFgOut(2)
                End If

            Case Printtype.KisoCrossFg
                Dim objty As String = g_appdata.g_clskiso.CrossFgCalc()
                ' Unlike the other Kiso text items, no 3-unit gap is added after this one.
                g_print.TAO_String(objty, 10)


            Case Printtype.CalcEffect
                CalcEffect(job)

        End Select

    End Sub


    ''' <summary>
    ''' CalcClassSet runs first, so the objects each case calls exist. The calculation order inside
    ''' each case matters, because later steps run after earlier ones on the same shared g_appdata
    ''' objects.
    ''' </summary>
    Friend Sub JobCalc(ByRef job As Printitemlist)

        CalcClassSet(job.printitem)
        Select Case job.printitem
            Case Printtype.YukaMemseki
                g_appdata.g_clsrei46.YukaAreaCalc()

            Case Printtype.EwallValue
                g_appdata.g_clscalc.EWallLenCalc()

            Case Printtype.QuaterValue
                ' ZEHNecessaryLenCalc runs before QuaterCalc. The ReiTable output in JobTableOut
                ' also runs it first.
                g_appdata.g_clsrei46.ZEHNecessaryLenCalc()
                g_appdata.g_clsrei46.QuaterCalc()

            Case Printtype.Colm_NValue
                g_appdata.g_clscalc.ColmNValueCalc()

            ' Runs in this order: floor area, wall length, wind, then seismic.
            Case Printtype.Rei46, Printtype.ZEHRei
                g_appdata.g_clsrei46.YukaAreaCalc()
                g_appdata.g_clscalc.EWallLenCalc()
                g_appdata.g_clswind.ReiMitukeCalc()
                ' CalcClassSet creates g_clsjisin only when g_reicalc = 1, so it is created here
                ' if missing before JisinPCalc is called.
                If g_appdata.g_clsjisin Is Nothing Then g_appdata.g_clsjisin = New Clsjisin()
                g_appdata.g_clsjisin.JisinPCalc()

            Case Printtype.EarthWeight
                g_appdata.g_clsjisin.JisinPCalc()

            Case Printtype.WindMituke
                g_appdata.g_clswind.ReiMitukeCalc()

            Case Printtype.WindValue
                g_appdata.g_clswind.WindPowerCalc()

            Case Printtype.EwallRatio
                g_appdata.g_clscalc.EwallRatioCalc()

            ' BendValue matches an empty case and calculates nothing here. Its calculation runs in
            ' JobTextOut.
            Case Printtype.BendValue
            Case Printtype.Horizon
                ' CalcClassSet has already run WindPowerCalc and JisinPCalc for Horizon. This case
                ' runs them again and adds EWallLenCalc.
                g_appdata.g_clswind.WindPowerCalc()
                g_appdata.g_clscalc.EWallLenCalc()
                g_appdata.g_clsjisin.JisinPCalc()

                If g_appdata.g_clshorizoncalc Is Nothing Then g_appdata.g_clshorizoncalc = New clshorizoncalc()

                ' g_calchorizon 0 runs EwallRatioCalc and then HorizonDetailCalc. Any other value
                ' runs only HorizonRoughCalc. ErrorMsg follows in both cases.
                If g_appdata.g_calchorizon = 0 Then
                    g_appdata.g_clscalc.EwallRatioCalc()
                    g_appdata.g_clshorizoncalc.HorizonDetailCalc()
                Else
                    g_appdata.g_clshorizoncalc.HorizonRoughCalc()
                End If
                g_appdata.g_clshorizoncalc.ErrorMsg()

            Case Printtype.ColmVerticalN
                g_appdata.g_clscalc.CalcPnn()

            Case Printtype.ColmHorizonN
                g_appdata.g_clscalc.CalcEwallP()
            Case Printtype.ColmDesign
                g_appdata.g_clscolmcalc.StanderdCalc()
                g_appdata.g_clscolmcalc.ColmCalc(True)
            Case Printtype.GirdDesign
                g_appdata.g_clsgerdcalc.Calc()

            Case Printtype.ColmTension
            ' ColmTension computes nothing. Kiso calls KisoCalcInit on the clskiso object that
            ' CalcClassSet creates.
            Case Printtype.Kiso
                g_appdata.g_clskiso.KisoCalcInit()

        End Select


    End Sub

    ''' <summary>
    ''' Each object is created only when it is Nothing, so objects already built, and the results
    ''' they hold, are reused. Horizon and HorizonJisin are the only cases that also run
    ''' calculations here.
    ''' </summary>
    Private Sub CalcClassSet(ByVal ptype As Printtype)

        Select Case ptype
            Case Printtype.YukaMemseki
                If g_appdata.g_clsrei46 Is Nothing Then g_appdata.g_clsrei46 = New clsrei46

            Case Printtype.Rei46, Printtype.ReiTable, Printtype.QuaterValue, Printtype.ZEHRei

                If g_appdata.g_clsrei46 Is Nothing Then g_appdata.g_clsrei46 = New clsrei46
                If g_appdata.g_clscalc Is Nothing Then g_appdata.g_clscalc = New Clscalc

                If g_appdata.g_clswind Is Nothing Then g_appdata.g_clswind = New Clswind()
                If g_appdata.g_clsewall Is Nothing Then g_appdata.g_clsewall = New clsewall()

                ' g_clsjisin is created here only when g_reicalc = 1. JobCalc creates it for Rei46
                ' and ZEHRei in every case.
                If g_appdata.g_reicalc = 1 Then

                    If g_appdata.g_clsjisin Is Nothing Then g_appdata.g_clsjisin = New Clsjisin()

                End If

            Case Printtype.EwallValue
                If g_appdata.g_clscalc Is Nothing Then g_appdata.g_clscalc = New Clscalc
                If g_appdata.g_clsewall Is Nothing Then g_appdata.g_clsewall = New clsewall

            Case Printtype.Ewall, Printtype.EwallSiyou
                If g_appdata.g_clsewall Is Nothing Then g_appdata.g_clsewall = New clsewall

            Case Printtype.Colm_NValue
                If g_appdata.g_clscalc Is Nothing Then g_appdata.g_clscalc = New Clscalc
                If g_appdata.g_clscolmjoint Is Nothing Then g_appdata.g_clscolmjoint = New clscolmjoint

            Case Printtype.EarthWeight

                If g_appdata.g_clsjisin Is Nothing Then g_appdata.g_clsjisin = New Clsjisin

                If g_appdata.g_clscalc Is Nothing Then g_appdata.g_clscalc = New Clscalc

                ' g_clsbend is created only when g_apptype is Ｗ黄純 or above. This is the opposite
                ' range from the Gene check in JobTextOut.
                If g_apptype >= AppType.Ｗ黄純 Then
                    If g_appdata.g_clsbend Is Nothing Then g_appdata.g_clsbend = New Clsbend

                End If

                ' g_clsrei46 is needed here only when g_ewallcalcmethod = 1.
                If g_appdata.g_ewallcalcmethod = 1 Then
                    If g_appdata.g_clsrei46 Is Nothing Then g_appdata.g_clsrei46 = New clsrei46
                End If

            Case Printtype.WindMituke, Printtype.WindValue
                If g_appdata.g_clswind Is Nothing Then g_appdata.g_clswind = New Clswind()

            ' BendValue creates nothing here. JobTextOut creates g_clsbend itself.
            Case Printtype.BendValue
            Case Printtype.Horizon, Printtype.HorizonJisin

                If g_appdata.g_clswind Is Nothing Then g_appdata.g_clswind = New Clswind()
                ' The wind object is created before ReiMitukeCalc and WindPowerCalc run, and
                ' g_clsjisin is created just before its JisinPCalc.
                g_appdata.g_clswind.ReiMitukeCalc()
                g_appdata.g_clswind.WindPowerCalc()


                If g_appdata.g_clscalc Is Nothing Then g_appdata.g_clscalc = New Clscalc
                If g_appdata.g_clsjisin Is Nothing Then g_appdata.g_clsjisin = New Clsjisin()
                g_appdata.g_clsjisin.JisinPCalc()

                If g_appdata.g_clshorizoncalc Is Nothing Then g_appdata.g_clshorizoncalc = New clshorizoncalc()

            Case Printtype.JisinRatio, Printtype.WindRatio, Printtype.EwallRatio, Printtype.MemberJikuN, Printtype.ColmVerticalN, Printtype.ColmVNtable, _
                 Printtype.ColmHorizonN, Printtype.ColmHNtable
                If g_appdata.g_clscalc Is Nothing Then g_appdata.g_clscalc = New Clscalc

            Case Printtype.ColmDesign, Printtype.ColmStanderd, Printtype.ColmBDList, Printtype.ColmDetail, Printtype.ColmJikuRatio

                If g_appdata.g_clscolmcalc Is Nothing Then g_appdata.g_clscolmcalc = New Clscolmcalc

            Case Printtype.GirdDesign, Printtype.GirdMember, Printtype.GirdDetail, Printtype.GirdRatio
                If g_appdata.g_clsgerdcalc Is Nothing Then g_appdata.g_clsgerdcalc = New clsgerdcalc

            Case Printtype.NedaCalc
                If g_appdata.g_clsneda Is Nothing Then g_appdata.g_clsneda = New Clsneda

            Case Printtype.TarukiCalc
                ' TarukiCalc and MoyaCalc both use Clstaruki. Only the TaoMember value passed to
                ' the constructor tells them apart.
                If g_appdata.g_clstaruki Is Nothing Then g_appdata.g_clstaruki = New Clstaruki(TaoMember.TARUKI)

            Case Printtype.MoyaCalc
                If g_appdata.g_clsmoya Is Nothing Then g_appdata.g_clsmoya = New Clstaruki(TaoMember.MOYA)

            Case Printtype.ColmTension
                If g_appdata.g_clscalc Is Nothing Then g_appdata.g_clscalc = New Clscalc

            Case Printtype.Dodai

                If g_appdata.g_clscalc Is Nothing Then g_appdata.g_clscalc = New Clscalc

            Case Printtype.Kiso
                If g_appdata.g_clskiso Is Nothing Then g_appdata.g_clskiso = New clskiso

            Case Printtype.ColmJointSiyou
                If g_appdata.g_clscalc Is Nothing Then g_appdata.g_clscalc = New Clscalc

        End Select

    End Sub

    ''' <summary>
    ''' Returns the Y origin of the plan, placed below the X axis labels: y + 20 + (g_ymodule(lasty)
    ''' - g_ymodule(starty)) * m_scale. For example, y 30, a span of 5000 and m_scale 0.01 give 30 +
    ''' 20 + 50 = 100.
    ''' </summary>
    Private Function AxisGrid(ByVal x As Single, ByVal y As Single, ByVal startx As Integer, ByVal lastx As Integer, _
                              ByVal starty As Integer, ByVal lasty As Integer) As Single

        Dim tmpsize As Single = g_ymodule(lasty) - g_ymodule(starty)
        tmpsize = y + 20 + tmpsize * m_scale

        AxisX(x, y, startx, lastx)

        ' The Y axis is always drawn at x 5, whatever x is passed in.
        AxisY(5, tmpsize, starty, lasty)

        Dim areasize As Single = JikuGrid(x, tmpsize, startx, lastx, starty, lasty, y)
        ' m_originx and m_originy, together with m_cliparea below, make up the shared drawing
        ' frame for the figure that follows.
        m_originx = x
        m_originy = tmpsize
        ' Turns a 15-unit print margin into model units. With m_scale 0.01, dist_ is 1500, so the
        ' clip area extends 1500 past the first and last grid lines on each side.
        Dim dist_ As Single = 15 / m_scale
        m_cliparea.pos1.X = g_xmodule(startx) - dist_
        m_cliparea.pos1.Y = g_ymodule(starty) - dist_
        m_cliparea.pos2.X = g_xmodule(lastx) + dist_
        m_cliparea.pos2.Y = g_ymodule(lasty) + dist_

        ' m_axisposy takes the value returned by JikuGrid, not the origin.
        m_axisposy = areasize

        Return tmpsize
    End Function

    ''' <summary> 出力のY座標より印刷エリアの縦サイズを取る </summary>
    Private Function CurentPrintArea(ByVal job As Printitemlist, ByRef rh As Single) As System.Drawing.RectangleF
        Dim left As Single = 30
        Dim right As Single = 10
        Dim top As Single = g_print.tao_CurrentY
        rh = 10
        Select Case job.printitem
            Case Printtype.EwallValue
                rh = 25
                right = 30
            Case Printtype.EwallRatio
                rh = 45
                right = 30
            Case Printtype.Horizon
                rh = 20
        End Select

        Dim width As Single = m_prnwidth - left - right
        Dim height As Single = m_prnheight - top - rh
        Dim prnarea As New System.Drawing.RectangleF(left, top, width, height)
        Return prnarea
    End Function

    ''' <summary>
    ''' Height of one floor on paper: the Y extent of KaiMaxArea times m_scale, plus 20. For
    ''' example, an extent of 8000 at scale 0.01 gives 80 + 20 = 100.
    ''' </summary>
    Private Function KaiFusezuHei(ByVal kaino As Integer) As Single

        Dim area As TaoLine = KaiMaxArea(kaino)

        Dim sc0 As Single = area.pos2.Y - area.pos1.Y
        Dim sch As Single = sc0 * m_scale + 20

        Return sch

    End Function

    Private Function PrinttypeJob(ByVal job As Printtype) As Printjob


        Dim jobinfo As Printjob = Nothing
        ' rightspace starts at 20 and only the listed types change it: 10, or 30 for the Quater
        ' types. Fusezu and unlisted types keep 20. The other margins are the same for every type.
        jobinfo.rightspace = 20
        Select Case job
            Case Printtype.Fusezu
            Case Printtype.YukaMemseki

                jobinfo.rightspace = 10

            Case Printtype.EwallValue, Printtype.EwallPlan, Printtype.Colm_NValue

                jobinfo.rightspace = 10

            Case Printtype.QuaterValue, Printtype.QuaterValueX, Printtype.QuaterValueY

                jobinfo.rightspace = 30

        End Select

        jobinfo.jobtype = job
        jobinfo.topspace = 10
        jobinfo.leftspace = 30
        jobinfo.bottomspace = 20
        jobinfo.starttop = 10

        Return jobinfo

    End Function


    ''' <summary> タイトル枠内の普段は空いている右部に文字出力する </summary>
    Private Function PrinttypeAnsJob(ByVal job As Printtype) As Printansjob

        ' Fusezu and types not listed return jobinfo just as it was set from Nothing. QuaterValueY
        ' and KisoFuse are the only types that also set ypos (20).
        Dim jobinfo As Printansjob = Nothing

        Select Case job
            Case Printtype.Fusezu

            Case Printtype.YukaMemseki, Printtype.Colm_NValue
                jobinfo.xpos = 30
                jobinfo.fontsize = 9
            Case Printtype.EwallValue, Printtype.EwallPlan
                jobinfo.xpos = 10
                jobinfo.fontsize = 9
            Case Printtype.EarthWeight, Printtype.ZEHRei
                jobinfo.xpos = 0
                jobinfo.fontsize = 9

            Case Printtype.QuaterValueX
                jobinfo.xpos = 5
                jobinfo.fontsize = 9

            Case Printtype.QuaterValueY
                jobinfo.xpos = 5
                jobinfo.ypos = 20
                jobinfo.fontsize = 9

            Case Printtype.KisoFuse
                jobinfo.xpos = 5
                jobinfo.ypos = 20
                jobinfo.fontsize = 9

        End Select

        Return jobinfo

    End Function

    ''' <summary>
    ''' Fills a title template. A no of 0 gives a single-space suffix, and any other no gives " その"
    ''' plus the number. For example, Fusezu with kaino 1 and no 2 gives "[ 1階柱 2階梁 伏図 その2]". Some
    ''' types show kaino+1 instead, so HorizonPlan with kaino 1 and no 0 gives "[ 2階 水平構面配置図 ]".
    ''' Unlisted types return "".
    ''' </summary>
    Private Function FusezuTitle(ByVal job As Printtype, ByVal kaino As Integer, ByVal no As Integer) As String
        Dim tmptitle As String = "[ {0}階{1}]"

        Select Case job
            Case Printtype.Fusezu
                tmptitle = "[ {0}階柱 {1}階梁 伏図{2}]"
                If no = 0 Then
                    ' The column floor is kaino and the beam floor is kaino+1.
                    tmptitle = String.Format(tmptitle, kaino.ToString, (kaino + 1).ToString, " ")

                Else
                    tmptitle = String.Format(tmptitle, kaino.ToString, (kaino + 1).ToString, " その" & no.ToString)
                End If

            Case Printtype.YukaMemseki, Printtype.EarthWeight, Printtype.Colm_NValue, Printtype.ZEHRei

                If no = 0 Then
                    tmptitle = String.Format(tmptitle, kaino.ToString, " ")
                Else
                    tmptitle = String.Format(tmptitle, kaino.ToString, " その" & no.ToString)
                End If

            Case Printtype.HorizonPlan
                tmptitle = "[ {0}階 水平構面配置図{1}]"

                If no = 0 Then
                    tmptitle = String.Format(tmptitle, (kaino + 1).ToString, " ")
                Else
                    tmptitle = String.Format(tmptitle, (kaino + 1).ToString, " その" & no.ToString)
                End If

            Case Printtype.HorizonRatio
                Dim tmpll As Integer = kaino + 1
                If no = 0 Then
                    tmptitle = String.Format(tmptitle, kaino.ToString, " ")
                Else
                    tmptitle = String.Format(tmptitle, kaino.ToString, " その" & no.ToString)
                End If

            Case Printtype.EwallValue, Printtype.EwallPlan, Printtype.EwallRatio, Printtype.Horizon
                If no = 0 Then
                    tmptitle = String.Format(tmptitle, kaino.ToString, " ")

                Else
                    tmptitle = String.Format(tmptitle, kaino.ToString, " その" & no.ToString)
                End If

            Case Printtype.QuaterValue, Printtype.QuaterValueX
                If no = 0 Then
                    tmptitle = String.Format(tmptitle, kaino.ToString, " X方向")

                Else
                    tmptitle = String.Format(tmptitle, kaino.ToString, " X方向　その" & no.ToString)
                End If

            Case Printtype.QuaterValueY
                If no = 0 Then
                    tmptitle = String.Format(tmptitle, kaino.ToString, " Y方向")

                Else
                    tmptitle = String.Format(tmptitle, kaino.ToString, " Y方向　その" & no.ToString)
                End If

            Case Printtype.ColmPlan
                tmptitle = "[ {0}階　柱番号図{1}]"

                If no = 0 Then
                    tmptitle = String.Format(tmptitle, kaino.ToString, " ")

                Else
                    tmptitle = String.Format(tmptitle, kaino.ToString, " その" & no.ToString)
                End If

            Case Printtype.GerdNoFusezu
                tmptitle = "[ {0}階　梁番号図{1}]"

                If no = 0 Then
                    tmptitle = String.Format(tmptitle, (kaino + 1).ToString, " ")
                Else
                    tmptitle = String.Format(tmptitle, (kaino + 1).ToString, " その" & no.ToString)
                End If


            Case Printtype.TukaNoFusezu
                tmptitle = "[ {0}階　束番号図{1}]"

                If no = 0 Then
                    tmptitle = String.Format(tmptitle, (kaino + 1).ToString, " ")

                Else
                    tmptitle = String.Format(tmptitle, (kaino + 1).ToString, " その" & no.ToString)
                End If


            Case Printtype.YukaNoFusezu
                tmptitle = "[ {0}階　床荷重番号図{1}]"

                If no = 0 Then
                    tmptitle = String.Format(tmptitle, (kaino + 1).ToString, " ")

                Else
                    tmptitle = String.Format(tmptitle, (kaino + 1).ToString, " その" & no.ToString)
                End If


            Case Printtype.YaneNoFusezu
                tmptitle = "[ {0}階　屋根荷重番号図{1}]"

                If no = 0 Then
                    tmptitle = String.Format(tmptitle, (kaino + 1).ToString, " ")

                Else
                    tmptitle = String.Format(tmptitle, (kaino + 1).ToString, " その" & no.ToString)
                End If

            Case Printtype.HorizonJisinX
                tmptitle = "[ {0}階　水平構面区分番号図　X方向{1}]"

                If no = 0 Then
                    tmptitle = String.Format(tmptitle, (kaino + 1).ToString, " ")

                Else
                    tmptitle = String.Format(tmptitle, (kaino + 1).ToString, " その" & no.ToString)
                End If


            Case Printtype.HorizonJisinY
                tmptitle = "[ {0}階　水平構面区分番号図　Y方向{1}]"

                If no = 0 Then
                    tmptitle = String.Format(tmptitle, (kaino + 1).ToString, " ")

                Else
                    tmptitle = String.Format(tmptitle, (kaino + 1).ToString, " その" & no.ToString)
                End If

            Case Printtype.KisoReAction

                ' KisoReAction does not use kaino, and the only placeholder it fills is the
                ' suffix.
                tmptitle = "[ 基礎地反力図{0}]"

                If no = 0 Then
                    tmptitle = String.Format(tmptitle, " ")
                Else
                    tmptitle = String.Format(tmptitle, " その" & no.ToString)
                End If

            Case Printtype.GenePlan
                ' This template has only {0}, and String.Format ignores extra arguments, so the
                ' "その" suffix never appears. For example, kaino 1 gives "[ 概略平面図 1 階 ]".
                tmptitle = "[ 概略平面図 {0} 階 ]"
                If no = 0 Then
                    tmptitle = String.Format(tmptitle, kaino.ToString, " ")

                Else
                    tmptitle = String.Format(tmptitle, kaino.ToString, " その" & no.ToString)
                End If

            Case Else
                tmptitle = ""
        End Select

        Return tmptitle

    End Function

    ''' <summary>
    ''' Ytoori and Ynaname measure along g_xmodule, and every other direction uses g_ymodule.
    ''' Starting at startjiku, it returns the first index whose scaled distance from that start
    ''' gives a SingleCompare result of zero or more against size. If no index reaches it, it
    ''' returns -1.
    ''' </summary>
    Private Function LastJikuIndex(ByVal xY As XYTooRi, ByVal startjiku As Integer, ByVal size As Single) As Integer

        Dim lastjiku As Integer = -1

        Dim tmpxes() As Single
        If xY = XYTooRi.Ytoori OrElse xY = XYTooRi.Ynaname Then
            tmpxes = g_xmodule
        Else
            tmpxes = g_ymodule
        End If
        Dim firstpos As Single = tmpxes(startjiku)

        Dim distmm As Single
        Dim siz As Integer
        For i As Integer = startjiku To tmpxes.Length - 1
            ' The distance is converted to print units through m_scale. For example, a module 910
            ' from the start at m_scale 0.1 gives 91. At i = startjiku the distance is always 0.
            distmm = (tmpxes(i) - firstpos) * m_scale
            siz = taovalue.SingleCompare(distmm, size)
            If siz > 0 Then
                lastjiku = i
                Exit For
            ElseIf siz = 0 Then
                lastjiku = i
                Exit For
            End If

        Next

        Return lastjiku
    End Function

    ''' <summary> 興走査で一番大きな座標位置を0.01mm単位で取得 </summary>
    Friend Sub MaxJikuXY()

        ' A zero pos2.X is taken to mean the project area has not been computed yet, so
        ' ProjMaxArea runs first. Only X is checked.
        If g_projmaxarea.pos2.X = 0 Then ProjMaxArea()
        ' Stores the axis numbers of the largest X and Y positions for later code in this module
        ' to use.
        m_projmaxjikux = JikuNoX(g_projmaxarea.pos2.X)
        m_projmaxjikuy = JikuNoY(g_projmaxarea.pos2.Y)
    End Sub

#End Region


End Module
