' Declares the shared types for printing calculation reports. The enums name the calculation
' items, the output kinds and the page kinds of a report, and each starts at Non = 0. The
' structures hold print-job margins, answer positions and pen settings. Printitemlist gains
' SioriData, which formats one bookmark line for a title and its page number. Two enums map report
' and building kinds onto APPTYPE values.
Partial Module taowood4print
    Public Enum Calcitem
        Non
        Rei46        '282-283 5.4.6 (3) 
        Jisin        '籠 地震時
        Bend         '籠 曲げモーメント
        Wind         '籠 風時
        EwallLen     '耐力壁長さ
        Calc         '覚書き
        Colm         '柱の計算
        Gerd         '胴差し
        Neda
        Taruki
        Moya
        Kiso         '基礎

    End Enum
    ''' <summary>
    ''' Pairs a dash style with a pen width so that a line style can be kept as one value; it is
    ''' visible only inside this module.
    ''' </summary>
    Private Structure DrawPenProp
        Public linetype As System.Drawing.Drawing2D.DashStyle
        Public penwidth As Single
    End Structure
    ''' <summary>
    ''' Pairs a page kind with its start position and its four margins, all as Single.
    ''' </summary>
    Public Structure Printjob
        Public jobtype As Printtype
        Public starttop As Single
        Public topspace As Single
        Public leftspace As Single
        Public rightspace As Single
        Public bottomspace As Single
    End Structure
    Public Structure Printansjob
        Public xpos As Single
        Public ypos As Single
        Public fontsize As Single
    End Structure

    Public Enum Outtype
        Non
        text
        siyou
        fusezu
        jikugumi
        elevation
        multi
        table
        content
        calc
    End Enum
    Partial Public Structure Printitemlist
        ''' <summary>
        ''' Builds the line as an indent from RepeatString with vbTab and order, then title, "/",
        ''' the page number and CRLF; for example, order 1, title "X" and page 7 give one indent,
        ''' then "X/7" and CRLF.
        ''' </summary>
        Public Function SioriData(ByVal pageno As Integer) As String
            Dim rep As String = ""
            Dim wk As String = "{0}" + Me.title + "/{1}" + vbCrLf
            ' When order is zero or negative, rep stays empty, so the line has no indent.
            If Me.order > 0 Then rep = zenteNix.taostring.RepeatString(vbTab, Me.order)
            wk = String.Format(wk, rep, pageno.ToString)
            Return wk
        End Function
    End Structure
    Public Enum Printtype
        Non
        Cover
        Gene
        GenePlan
        Gene1
        Design
        Material
        Load
        Fusezu
        JIkugumi
        Rei46
        YukaMemseki
        WindMituke
        ReiZehLen
        ReiTable
        Ewall
        EwallSiyou
        HinWallSiyou
        BendValue
        EwallValue
        EwallPlan
        EarthWeight
        EarthValue
        WindValue
        EwallHensin
        JisinRatio
        WindRatio
        EwallRatio
        Horizon
        HorizonPlan
        HorizonJisin
        HorizonJisinX
        HorizonJisinY
        HorizonWind
        HorizonWindX
        HorizonWindY
        HorizonCalcAns
        HorizonRatio
        HorizonJoint
        Member
        MemberJikuN
        ColmVerticalN
        ColmVNtable
        ColmHorizonN
        ColmHNtable
        ColmDesign
        ColmStanderd
        ColmBDList
        ColmRatioList
        ColmDetail
        ColmJikuRatio
        GirdDesign
        GirdMember
        GirdDetail
        GirdRatio
        GirdAllowTable
        NedaCalc
        TarukiCalc
        MoyaCalc
        ColmTension
        ColmJointSiyou
        HorizonSiyou
        ColmSHD
        Dodai
        Kiso
        KisoFe_Type
        KisoWeight
        KisoFuse
        KisoReAction
        KisoTentou
        KisoBase
        NunoNejire
        KisoFg
        KisoCrossFg
        QuaterValue
        QuaterValueX
        QuaterValueY
        ColmReiJointSiyou
        Colm_NValue
        ColmPlan
        GerdNoFusezu
        TukaNoFusezu
        YukaNoFusezu
        YaneNoFusezu
        ZEHRei
        ''' <summary>
        ''' The entries above take consecutive values from 0 to 84, so this fixed value of 100 never
        ''' coincides with any of them.
        ''' </summary>
        CalcEffect = 100
    End Enum
    '計算書の版（g_apptypeと比べる）：耐震診断＝許容応力度計算のJW以上、新規はその一つ前
    Public Enum ApplicationIndex As Integer
        新規 = APPTYPE.APPHIN
        耐震診断 = APPTYPE.APPJW
    End Enum
    '建物種別（g_apptypeと比べる）：地盤・地業を建物概要に載せるのはWood48以上
    Public Enum HouseType As Integer
        ''' <summary>
        ''' This has the same value as 耐震診断, because both are APPTYPE.APPJW.
        ''' </summary>
        Wood48 = APPTYPE.APPJW
    End Enum

End Module
