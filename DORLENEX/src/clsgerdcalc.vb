' Checks each timber girder span on the storeys from m_minkai to m_kaisuu for bending, shear and
' deflection, and can deepen sections until the ratios pass. Init must run first. It sizes
' m_calcdata and m_material from g_gerd, cuts girders into spans at their supports, reads loads
' from record files, adds column loads and fixes the combination list m_calctype. CalcKai and the
' GerdOneCalc family then solve each span through clstaocmq and keep the worst ratios in each
' GerdSpan. Section constants and allowables such as m_gerdz and m_fb are shared caches that
' MaterialChange refreshes on every check. Wind girders in m_windgerd use a separate closed-form
' check.
Option Compare Text
Option Explicit On
Imports zenteNix
Imports TAO_PRINT

Partial Public Class clsgerdcalc : Implements IDisposable

    ''' <summary>
    ''' Per-girder section record. b, d and jyusyu are read from g_gerd columns B, C and A. calcb
    ''' and calcd are the working section used by the checks, and 0 there means "not set, fall back
    ''' to b or d" (see GerdOneCalcC, GerdSecChange and GerdMaterialData). startindex and endindex
    ''' are written by GetGerdSpanData with the first and last row of this girder in the list it
    ''' returns.
    ''' </summary>
    Public Structure GerdMaterial
        Dim b As Integer
        Dim d As Integer
        Dim jyusyu As Integer
        Dim z As Single
        Dim ii As Single
        Dim lamifactor As Single
        Dim calcb As Integer
        Dim calcd As Integer
        ''' <summary>
        ''' Set equal to d when GerdSpanSet loads the girder.
        ''' </summary>
        Dim calcmind As Single
        Dim startindex As Integer
        Dim endindex As Integer '計算開始・終了index
        ''' <summary>
        ''' Returns "jyusyu,b,d" from the stored section, not calcd. GerdSpanData places it just
        ''' before the ratio columns, so in RatioListFormat it fills the species, B and D columns.
        ''' </summary>
        Public Function listdata() As String
            Dim arr(2) As String
            arr(0) = jyusyu.ToString
            arr(1) = b.ToString("0")
            arr(2) = d.ToString("0")
            listdata = Join(arr, ",")
        End Function
    End Structure
    ''' <summary>
    ''' One span between two consecutive supports of a girder, with its loss flags, applied loads
    ''' and the worst ratios found. It is a structure held in an ArrayList, so every edit works on a
    ''' copy and must be written back into the list, which is why the code repeats sparr(i) = gspan
    ''' after each change.
    ''' </summary>
    Public Structure GerdSpan
        Dim pos1 As PointF
        Dim pos2 As PointF
        Dim span As Single
        Dim xjiku1 As String
        Dim yjiku1 As String
        Dim xjiku2 As String
        Dim yjiku2 As String
        ''' <summary>
        ''' 0/1 flags for a joist-type member meeting the pos1 end (1) or the pos2 end (2), set by
        ''' KukanLoss or NedaLoss. ZlossCalc counts them only when the depth is at least 150.
        ''' </summary>
        Dim nedaloss1 As Integer
        Dim nedaloss2 As Integer
        ''' <summary>
        ''' Holds the 1-based numbers of columns on storey kaino that lie on this span and have no
        ''' column at the same point one storey down. A non-empty list lowers both Z and I, and
        ''' ColmSpanLoadSet turns each listed column into point loads.
        ''' </summary>
        Dim clmno As ArrayList        '柱取り合い
        ''' <summary>
        ''' 1-based index of a crossing girder deeper than 120 that ends on this span, or 0.
        ''' KukanLoss stores a girder whose Pos2 lands on the span in gerdloss1 and one whose Pos1
        ''' lands there in gerdloss2.
        ''' </summary>
        Dim gerdloss1 As Integer
        Dim gerdloss2 As Integer
        Dim shearloss As Integer
        Dim wpload As LoadData
        ''' <summary>
        ''' 1 on the first span or 2 on the last span when the girder's g_gerd F value asks for a
        ''' cantilever at that end. The beam routines honour 1 only on span 0 and 2 only on the last
        ''' span.
        ''' </summary>
        Dim simplecanty As Integer
        ''' <summary>
        ''' spanratio keeps the worst bending or shear result and deltaratio the worst deflection
        ''' result over all combinations. Both are reset to Nothing before each recalculation, so
        ''' maxratio starts at 0.
        ''' </summary>
        Dim spanratio As SpanStress
        Dim deltaratio As SpanStress
        ''' <summary>
        ''' Joint code from GerdMaleFemale. ShearRatio uses it to choose the effective shear area at
        ''' each end. It is set only when losses are on, otherwise it stays 0, which ShearRatio
        ''' treats as a metal-fitting joint.
        ''' </summary>
        Dim female As Integer
        ''' <summary>
        ''' Must run before a span is filled, because the LoadData arrays and clmno are Nothing
        ''' until then and the add routines and Lossdata dereference them.
        ''' </summary>
        Public Sub init()
            wpload.init()
            nedaloss1 = 0
            nedaloss2 = 0
            clmno = New ArrayList
            gerdloss1 = 0
            gerdloss2 = 0
            shearloss = 0
            simplecanty = 0
            wpload.init()
            female = 0
        End Sub
        ''' <summary>
        ''' 文字型データとして桁固定まとめデータを返す。
        ''' </summary>
        Friend Function listdata(ByVal gindex As Integer) As String
            ' Builds "no,female,x1,y1,x2,y2,span" with no = gindex + 1 and the span in three
            ' decimals. Together with the leading span index it fills fields 0 to 7 of a
            ' GerdSpanData row.
            Dim arr(6) As String
            arr(0) = (gindex + 1).ToString
            arr(1) = female.ToString
            arr(2) = xjiku1
            arr(3) = yjiku1
            arr(4) = xjiku2
            arr(5) = yjiku2
            arr(6) = span.ToString("0.000")
            Return Join(arr, ",")
        End Function
        ''' <summary>
        ''' 文字型ネダレア・ガータレア・柱取り合いデータとして返す。
        ''' </summary>
        Friend Function Lossdata() As String
            ' Returns a three-digit code: joist-end count (0 to 2), then girder ends (0, 1 or 2),
            ' then 1 if any column sits on the span. Example: nedaloss1 = 1, nedaloss2 = 0,
            ' gerdloss1 = 3, gerdloss2 = 5 and one column give "1" & "2" & "1" = "121".
            Dim set2 As String = (nedaloss1 + nedaloss2).ToString
            Dim str1 As String = "0"
            If gerdloss1 > 0 AndAlso gerdloss2 > 0 Then
                str1 = "2"
            ElseIf gerdloss1 > 0 OrElse gerdloss2 > 0 Then
                str1 = "1"
            End If
            Dim str3 As String = ""
            If clmno.Count > 0 Then
                str3 += "1"
            Else
                str3 += "0"
            End If
            Return set2 & str1 & str3
        End Function
        ''' <summary>
        ''' Packs six load-presence flags into a value and passes it to taovalue.Integer2Binary with
        ''' 6 digits. The weights are 1 for any distributed column, 2 for any point column, 4 for a
        ''' snow distributed load with positive unit, 8 for a positive snow point load, 16 for any
        ''' X-direction column force and 32 for any Y-direction one. Example: distributed loads plus
        ''' X column forces give 1 + 16 = 17. SpanStressString reads the string back with CInt and
        ''' treats 0 as "no load".
        ''' </summary>
        Friend Function LoadDataString() As String
            Dim sw As Integer = wpload.wload.GetLength(1)
            Dim sp As Integer = wpload.pload.GetLength(1)
            Dim wn As Integer = 0
            Dim wright As String
            If sw > 0 Then
                For i As Integer = 0 To wpload.wload.GetLength(1) - 1
                    ' Only the S row is inspected, so G, P1 or P2 entries alone leave wn at 0.
                    If wpload.wload(GPSKtype.S, i).unit > 0 Then
                        wn = 1
                        Exit For

                    End If

                Next

            End If
            Dim pn As Integer = 0
            If sp > 0 Then
                For i As Integer = 0 To wpload.pload.GetLength(1) - 1
                    If wpload.pload(GPSKtype.S, i).weight > 0 Then
                        pn = 1
                        Exit For

                    End If

                Next

            End If
            Dim xw As Integer = 0
            Dim xp As Integer = 0
            If wpload.eploadx0.Length > 0 Or wpload.eploadx1.Length > 0 Then
                xw = 1
            End If
            If wpload.eploady0.Length > 0 Or wpload.eploady1.Length > 0 Then
                xp = 1
            End If
            ' sw and sp count columns shared by all four rows, so a single entry in any row sets
            ' bit 1 or 2.
            Dim wp2 As Integer = 0
            If sw > 0 Then
                wp2 = wp2 + 1
            End If
            If sp > 0 Then
                wp2 = wp2 + 2
            End If
            If wn > 0 Then
                wp2 = wp2 + 4
            End If
            If pn > 0 Then
                wp2 = wp2 + 8
            End If
            If xw > 0 Then
                wp2 = wp2 + 16
            End If
            If xp > 0 Then
                wp2 = wp2 + 32
            End If
            wright = taovalue.Integer2Binary(wp2, 6)
            Return wright
        End Function
        ''' <summary>
        ''' Four-decimal coordinates of both span ends. They are the last four fields of every
        ''' GerdSpanData row.
        ''' </summary>
        Friend Function PosData() As String
            Dim s As String = pos1.X.ToString("0.0000")
            s += "," & pos1.Y.ToString("0.0000")
            s += "," & pos2.X.ToString("0.0000")
            s += "," & pos2.Y.ToString("0.0000")
            Return s
        End Function

    End Structure
    ''' <summary>
    ''' Distributed load taken from a record file. unit is multiplied by width1 and width2 to give
    ''' the end intensities. a and b are positions measured from the span start after WloadDataSet
    ''' shifts them.
    ''' </summary>
    Public Structure WLoadData
        Dim gpsk As GPSKtype  'G:G   P1:P1   P2:P2   S:S   K:K  
        Dim ltype As LoadType 'W:W   P:P     SnowW:S  SnowP:S
        Dim member As TaoMember
        Dim no As Integer
        Dim a As Single
        Dim b As Single
        Dim c As Single
        Dim width1 As Single
        Dim width2 As Single
        Dim unit As Integer
        Dim recodeno As Integer
        ''' <summary>
        ''' Formats one line: a 20-wide label "W(x) = total", a 25-wide source text, then a and b
        ''' right-aligned in 10 columns. The total is unit*width when both widths match and are
        ''' non-zero, unit alone when both are 0, otherwise unit*(width1+width2)/2. Example: unit
        ''' 1200 with widths 0.9 and 1.5 gives 1440. K has no case here, so its label would start
        ''' empty.
        ''' </summary>
        Friend Function ParameterData() As String
            Dim Str1 As String = ""
            Select Case gpsk
                Case GPSKtype.G
                    Str1 = "W(G)  = "
                Case GPSKtype.P1
                    Str1 = "W(P1) = "
                Case GPSKtype.P2
                    Str1 = "W(P2) = "
                Case GPSKtype.S
                    Str1 = "W(S)  = "

            End Select
            Dim WeightW As Integer
            Dim str3 As String = g_MemberProp(member).loadname & no.ToString & "(" & unit.ToString("0")
            If width1 = width2 Then
                If width1 <> 0 Then
                    str3 += "*" & width1.ToString("0.000")
                    WeightW = CInt(unit * width1)
                Else
                    WeightW = unit
                End If
            Else
                str3 += "*(" & width1.ToString("0.000") & "+" & width2.ToString("0.000") & ")/2"
                WeightW = CInt(unit * (width1 + width2) / 2)
            End If
            str3 += ")"
            Str1 += WeightW.ToString("0")
            Dim str2 As String = RightAdjust(a.ToString("0.000"), 10)
            str2 += RightAdjust(b.ToString("0.000"), 10)
            Dim Str4 As String = LeftAdjust(Str1, 20) & LeftAdjust(str3, 25) & str2
            Return Str4
        End Function

    End Structure
    ''' <summary>
    ''' Point load from a record file or a column. weight is already a force. saikiload, when not
    ''' empty, is printed in parentheses after the source name.
    ''' </summary>
    Public Structure PLoadData
        Dim gpsk As GPSKtype   'G:G   P1:P1   P2:P2   S:S   K:K  
        Dim member As TaoMember
        Dim no As Integer
        Dim a As Single
        Dim b As Single
        Dim weight As Integer
        Dim recodeno As Integer '取り込み用Recode番号 1〜200 
        Dim saikiload As String
        ''' <summary>
        ''' Same column layout as WLoadData.ParameterData. Here K also has a label, so a K point
        ''' load prints "P(K)  = ".
        ''' </summary>
        Friend Function ParameterData() As String
            Dim Str1 As String = ""
            Select Case gpsk
                Case GPSKtype.G
                    Str1 = "P(G)  = "
                Case GPSKtype.P1
                    Str1 = "P(P1) = "
                Case GPSKtype.P2
                    Str1 = "P(P2) = "
                Case GPSKtype.S
                    Str1 = "P(S)  = "
                Case GPSKtype.K
                    Str1 = "P(K)  = "
            End Select

            Str1 += weight.ToString("0")
            Dim Str3 As String = g_MemberProp(member).loadname & no.ToString
            If saikiload <> "" Then
                Str3 += "(" & saikiload & ")"
            End If
            Dim Str2 As String = RightAdjust(a.ToString("0.000"), 10)
            Str2 += RightAdjust(b.ToString("0.000"), 10)
            Dim Str4 As String = LeftAdjust(Str1, 20) & LeftAdjust(Str3, 25) & Str2
            Return Str4
        End Function
    End Structure
    ''' <summary>
    ''' Axial force of a column under a horizontal case, placed on a span as a point load. ltype
    ''' tells which of KX1, KX2, KY1 or KY2 it came from, and colmno is the 1-based column number
    ''' used in the printed name.
    ''' </summary>
    Public Structure EPLoadData
        Dim ltype As LoadType 'KX1:KX1  KX2:KX2  KY1:KY1  KY2:KY2
        Dim member As TaoMember 'HAHSIRA
        Dim a As Single
        Dim b As Single
        Dim weight As Integer
        Dim colmno As Integer
        ''' <summary>
        ''' Label arrows follow ltype: KX1 →, KX2 ←, KY1 ↑, KY2 ↓. Any other ltype leaves only the
        ''' weight in the label.
        ''' </summary>
        Friend Function ParameterData() As String
            Dim Str1 As String = ""
            Select Case ltype
                Case LoadType.KX1
                    Str1 = "KX→ = "
                Case LoadType.KY1
                    Str1 = "KY↑ = "
                Case LoadType.KX2
                    Str1 = "KX← = "
                Case LoadType.KY2
                    Str1 = "KY↓ = "
            End Select

            Str1 += weight.ToString("0")

            Dim Str3 As String = g_MemberProp(member).loadname & colmno.ToString
            Dim Str2 As String = RightAdjust(a.ToString("0.000"), 10)
            Str2 += RightAdjust(b.ToString("0.000"), 10)
            Dim Str4 As String = LeftAdjust(Str1, 20) & LeftAdjust(Str3, 25) & Str2
            Return Str4
        End Function
    End Structure
    ''' <summary>
    ''' All loads on one span. wload and pload are indexed (row, entry). Every add grows the entry
    ''' dimension for all four rows at once, so the rows not written hold zeroed entries that
    ''' readers skip by unit or weight 0. recodeno(row) lists record numbers already taken from that
    ''' row's file, to stop the same record being added twice.
    ''' </summary>
    Public Structure LoadData
        Dim wload(,) As WLoadData
        Dim pload(,) As PLoadData
        Dim eploadx0() As EPLoadData
        Dim eploadx1() As EPLoadData
        Dim eploady0() As EPLoadData
        Dim eploady1() As EPLoadData
        Dim recodeno() As ArrayList
        Public Sub init()
            ' An upper bound of -1 gives zero columns, so GetLength(1) is 0 until the first add.
            ' Rows 0 to 3 take G, P1, P2 and S, and there is no row for K.
            ReDim wload(3, -1)
            ReDim pload(3, -1)
            ReDim eploadx0(-1)
            ReDim eploady0(-1)
            ReDim eploadx1(-1)
            ReDim eploady1(-1)
            ReDim recodeno(3)
            For i As Integer = 0 To 3
                recodeno(i) = New ArrayList
            Next
        End Sub
        ''' <summary>
        ''' Appends w under row gpsk and returns its column. Example: with GetLength(1) = 2 the
        ''' array becomes (3,2) and w lands at (gpsk,2). ReDim Preserve may only change the last
        ''' dimension, which is why entries are columns and rows are fixed.
        ''' </summary>
        Public Function wloadadd(ByVal gpsk As GPSKtype, ByVal w As WLoadData) As Integer
            Dim yy As Integer = wload.GetLength(1)
            ReDim Preserve wload(3, yy)
            ' Callers pass G, P1, P2 or S. K (4) would be outside rows 0 to 3.
            wload(gpsk, yy) = w
            Return yy
        End Function
        Public Function ploadadd(ByVal gpsk As GPSKtype, ByVal p As PLoadData) As Integer
            Dim yy As Integer = pload.GetLength(1)
            ReDim Preserve pload(3, yy)
            pload(gpsk, yy) = p
            Return yy
        End Function
        ''' <summary>
        ''' Appends p to one of four one-dimensional lists: X or Y direction, with ph 0 for the
        ''' first list and any other value for the second. Returns the new index. A direction other
        ''' than X or Y stores nothing and returns 0.
        ''' </summary>
        Public Function eploadadd(ByVal xy As XYHoukou, ByVal ph As Integer, ByVal p As EPLoadData) As Integer
            Dim yy As Integer = 0
            Select Case xy
                Case XYHoukou.XHoukou
                    Select Case ph
                        Case 0
                            yy = eploadx0.Length
                            ReDim Preserve eploadx0(yy)
                            eploadx0(yy) = p
                        Case Else
                            yy = eploadx1.Length
                            ReDim Preserve eploadx1(yy)
                            eploadx1(yy) = p
                    End Select
                Case XYHoukou.YHoukou
                    Select Case ph
                        Case 0
                            yy = eploady0.Length
                            ReDim Preserve eploady0(yy)
                            eploady0(yy) = p
                        Case Else
                            yy = eploady1.Length
                            ReDim Preserve eploady1(yy)
                            eploady1(yy) = p
                    End Select
            End Select
            Return yy
        End Function
        ''' <summary>
        ''' Text table of the span's non-zero loads: a header with a/b/c titles, distributed loads
        ''' row by row, point loads row by row, then the horizontal lists in x0, x1, y0, y1 order.
        ''' Distributed loads need unit &gt; 0, while point and horizontal loads need only a
        ''' non-zero weight, so negative forces are listed too.
        ''' </summary>
        Friend Function LoadDataString() As String
            Dim str1 As String = RepeatString(" ", 45) & _
                                RightAdjust("a", 8) & _
                                RightAdjust("b", 10) & _
                                RightAdjust("c", 10)
            Dim s As String = str1 & vbCrLf
            Dim hstr As String
            For i As Integer = 0 To 3
                For j As Integer = 0 To wload.GetLength(1) - 1
                    If wload(i, j).unit > 0 Then
                        hstr = wload(i, j).ParameterData
                        s = s & hstr & vbCrLf
                    End If
                Next
            Next
            For i As Integer = 0 To 3
                For j As Integer = 0 To pload.GetLength(1) - 1
                    If pload(i, j).weight <> 0 Then
                        hstr = pload(i, j).ParameterData
                        s = s & hstr & vbCrLf
                    End If
                Next
            Next
            For i As Integer = 0 To eploadx0.Length - 1
                If eploadx0(i).weight <> 0 Then
                    s = s & eploadx0(i).ParameterData & vbCrLf
                End If
            Next
            For i As Integer = 0 To eploadx1.Length - 1
                If eploadx1(i).weight <> 0 Then
                    s = s & eploadx1(i).ParameterData & vbCrLf
                End If
            Next
            For i As Integer = 0 To eploady0.Length - 1
                If eploady0(i).weight <> 0 Then
                    s = s & eploady0(i).ParameterData & vbCrLf
                End If
            Next
            For i As Integer = 0 To eploady1.Length - 1
                If eploady1(i).weight <> 0 Then
                    s = s & eploady1(i).ParameterData & vbCrLf
                End If
            Next
            Return s
        End Function
    End Structure

    ''' <summary>
    ''' Flattened load for one combination. For distributed loads, weight1 and weight2 are the end
    ''' intensities (width times unit) and weight is the unit. For point loads, weight is the force.
    ''' loadlist is the formatted line written by WLoadCollect or PLoadCollect and later passed to
    ''' the solver as the load name.
    ''' </summary>
    Public Structure GPSKdata
        Dim loadlist As String
        Dim loadname As String
        Dim weight As Integer
        Dim a As Single
        Dim b As Single
        Dim c As Single
        Dim weight1 As Integer
        Dim weight2 As Integer
        ''' <summary>
        ''' 40-wide loadlist followed by a, b and c in 10 columns. SpanLoadData uses it only for
        ''' entries whose loadlist is set.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim s As String = LeftAdjust(loadlist, 40)
            s += RightAdjust(a.ToString("0.000"), 10)
            s += RightAdjust(b.ToString("0.000"), 10)
            s += RightAdjust(c.ToString("0.000"), 10)
            Return s
        End Function
    End Structure

    ''' <summary>
    ''' Holds one girder's spans in support order, with a copy of its material. init must run before
    ''' spans are added.
    ''' </summary>
    Public Structure GerdCalcdata
        Dim material As GerdMaterial
        Dim spandata As ArrayList
        Public Sub init()
            spandata = New ArrayList
        End Sub
    End Structure

    ''' <summary>
    ''' Wind girder record. Span, axis names and positions come from GerdSet, and wind, moment,
    ''' shear, delta and judge are written back by WindGerdCalc(index).
    ''' </summary>
    Public Structure WindGerdData
        Dim kaino As Integer
        Dim gerdno As Integer
        Dim pos1 As PointF
        Dim pos2 As PointF
        Dim span As Single
        Dim xjiku1 As String
        Dim yjiku1 As String
        Dim xjiku2 As String
        Dim yjiku2 As String
        Dim wind As Single
        Dim moment As Single
        Dim shear As Single
        Dim delta As Single
        Dim judge As String
        Dim material As GerdMaterial
        ''' <summary>
        ''' Axis names are looked up from each end coordinate, and span is the straight distance
        ''' between the two points.
        ''' </summary>
        Friend Sub GerdSet(ByVal kai As Integer, ByVal gno As Integer, ByVal p1 As PointF, ByVal p2 As PointF)
            kaino = kai
            gerdno = gno
            pos1 = p1
            pos2 = p2
            xjiku1 = JikuNameX(p1.X)
            yjiku1 = JikuNameY(p1.Y)
            xjiku2 = JikuNameX(p2.X)
            yjiku2 = JikuNameY(p2.Y)
            span = PointPointLength(p1, p2)
        End Sub
        ''' <summary>
        ''' Fields 0 to 6 of a wind girder line: storey, girder, four axis names, span.
        ''' ListViewMaterial adds 7 to 10, ListViewCalcData 11 to 15 and GerdPosData 16 to 19, which
        ''' is the layout WindGerdMake reads back.
        ''' </summary>
        Friend Function ListViewGerdData() As String
            Dim arr() As String = {kaino.ToString, gerdno.ToString, xjiku1, yjiku1, xjiku2, yjiku2, span.ToString("0.000")}
            Dim s As String = Join(arr, ",")
            Return s
        End Function
        Friend Function GerdPosData() As String
            Dim arr() As String = {pos1.X.ToString("0.000"), pos1.Y.ToString("0.000"), pos2.X.ToString("0.000"), pos2.Y.ToString("0.000")}
            Dim s As String = Join(arr, ",")
            Return s
        End Function
        Friend Function ListViewMaterial() As String
            Dim arr() As String = {material.jyusyu.ToString, material.b.ToString, material.d.ToString, material.z.ToString}
            Dim s As String = Join(arr, ",")
            Return s
        End Function
        Friend Function ListViewCalcData() As String
            Dim arr() As String = {wind.ToString, moment.ToString, shear.ToString, delta.ToString, judge}
            Dim s As String = Join(arr, ",")
            Return s
        End Function
    End Structure

    ''' <summary>
    ''' The numeric order matters: values 0 to 3 are LoadData rows, and PnnDataRead loops from G to
    ''' S to pick file suffixes 0 to 3.
    ''' </summary>
    Public Enum GPSKtype
        G
        P1
        P2
        S
        K
    End Enum

    Public Enum LoadType As Integer
        W
        P
        SnowW
        SnowP
        KX1
        KX2
        KY1
        KY2
    End Enum

    ''' <summary>
    ''' Worst-ratio record for a span. maxstress says which check won, stress holds its raw value,
    ''' and maxcalctype the combination. The delta, deltaspan, deltaei and deltacalctype fields are
    ''' filled only by DeltaRatio.
    ''' </summary>
    Public Structure SpanStress
        Dim maxratio As Single
        Dim maxstress As StressType
        Dim maxcalctype As GerdStressType
        Dim stress As Single
        Dim spanindex As Integer
        Dim delta As Single
        Dim deltaspan As Integer
        Dim deltaei As Single
        Dim deltacalctype As GerdStressType
    End Structure

    Public Structure Stress
        Dim moment As Single
        Dim qa As Single
        Dim qb As Single
        Dim maxmopos As Single
        Dim moshearpos As Single
        Dim delta As Single
    End Structure

    Public Enum StressType As Integer
        Non
        Moment
        Shear
        Delta
    End Enum

    ''' <summary>
    ''' Storey range fixed in New. Loops run from m_kaisuu down to m_minkai, and storey arrays are
    ''' indexed by kaino - m_minkai.
    ''' </summary>
    Private ReadOnly m_kaisuu As Integer
    Private m_minkai As Integer
    Private m_gerdcount As Integer
    ''' <summary>
    ''' (storey index, girder index) arrays sized by Init to cover every storey from m_minkai to
    ''' m_kaisuu and every girder slot of g_gerd.
    ''' </summary>
    Private m_calcdata(,) As GerdCalcdata
    Private m_windgerd() As WindGerdData = {}
    Private m_material(,) As GerdMaterial
    ''' <summary>
    ''' Ordered combinations built by ProjectCalcType. A position in this array is also the index
    ''' into m_fb and m_fs and the second index of bd in GerdOneCalcA.
    ''' </summary>
    Private m_calctype() As GerdStressType = {}
    ''' <summary>
    ''' Base name of the load record files. PnnDataRead appends 0 to 3 to pick the G, P1, P2 or S
    ''' file.
    ''' </summary>
    Private m_testgpsfile As String = g_workdir & "\nql.10"
    Private mxyq As Clscalc.Xyq
    Private mew As Clscalc.Xyew
    Friend clscmq As clstaocmq
    ''' <summary>
    ''' Allowable bending and shear values per m_calctype position for the wood in m_woodindex.
    ''' GetWoodAllow fills them.
    ''' </summary>
    Private m_fb() As Single
    Private m_fs() As Single
    Private m_young As Single
    ''' <summary>
    ''' -1 matches no species, so the first GetWoodAllow call always loads the allowables.
    ''' </summary>
    Private m_woodindex As Integer = -1
    ''' <summary>
    ''' Cache keys for the section constants m_gerda, m_gerdz, m_gerdii, m_aria and m_hozosasi.
    ''' GerdSecChange recomputes those constants only when the width or depth differs from these.
    ''' </summary>
    Private m_gerdb As Integer = 0
    Private m_gerdd As Integer = 0
    Private m_aria As Single
    Private m_hozosasi As Single
    Private m_gerdend As Integer = 0
    Private m_gerda As Single
    Private m_gerdz As Single
    Private m_gerdii As Single
    Private m_lamifactor As Single = 1
    ''' <summary>
    ''' Allowed depth difference, limited to 1 to 90 by FemaleHeight. FemaleHeightRecalc raises a
    ''' crossing girder to at least the girder's calcd minus this value.
    ''' </summary>
    Private m_femaleh As Integer = 30
    ''' <summary>
    ''' Ratio a deepened section must not exceed in MaxRatioMinDSearch. CalcRatioReCalc replaces it
    ''' for the length of one call.
    ''' </summary>
    Private m_checkmaxratio As Single = 1.0  ''検定比のcheck比率最大
    ''' <summary>
    ''' MinD and MinRatio let GerdOneCalcA deepen a failing girder. PropD keeps the given section
    ''' and skips the search.
    ''' </summary>
    Public Enum CalcMemberD As Integer
        MinD
        MinRatio
        PropD '指定寸法が上限値
    End Enum

    Private m_mindcalc As CalcMemberD = CalcMemberD.MinD
    Private m_azi() As bdAZI
    ''' <summary>
    ''' Candidate depths tried in ascending order by MaxRatioMinDSearch. Only values above the
    ''' current calcd are tried.
    ''' </summary>
    Private m_gerdh() As Integer = {105, 120, 135, 150, 180, 210, 240, 270, 300, 330, 360, 390, 420, 450}
    Private m_gerdloss As Integer = 1
    Private m_gerdlossneda As Single = 0.1
    Private m_gerdlossari As Single = 0.25
    Private m_gerdlosshozo As Single = 0.15
    Public g_gerdratiobend As Single = 1.0
    Public g_gerdratioshear As Single = 1.0
    Public g_gerdratiodelta As Single = 1.0
    Public g_gerdratiobend_s As Single = 1.0
    Public g_gerdratioshear_s As Single = 1.0
    Public g_gerdratiodelta_s As Single = 1.0
    ''' <summary>
    ''' Shear areas looked up by depth in AriAe. The index is d \ 30 - 3, clamped to the last entry,
    ''' and depths under 120 use entry 0. HozosasiQae is read the same way by HozosasiAe.
    ''' </summary>
    Private AriQae() As Single = {54.64, 64.34, 64.34, 74.94, 102.12, 130.16, _
                                  158.76, 142.89, 170.7, 198.97, 227.6}
    Private HozosasiQae() As Single = {66.67, 77.15, 77.15, 98.12, 119.1, 140.08, _
                                       161.07, 182.06, 203.06, 224.05, 266.04}
    Private ZabcList(,) As Single
    Private m_regindexlist As New ArrayList
    ''' <summary>
    ''' Registered span lines from GerdCustomData, either split lazily by GerdCalcOut or filtered by
    ''' SaveDataCheckData.
    ''' </summary>
    Private m_gerdregData() As String = {}
    ''' <summary>
    ''' Combinations chosen by RatioListTitle. GerdRatioJikuOut indexes it, so RatioListTitle must
    ''' run first.
    ''' </summary>
    Private m_jikustress() As GerdStressType
    Public m_err As clstaoError = Nothing
    ''' <summary>
    ''' Accepts only 0 &lt; value &lt;= 1. Any accepted value also switches the mode to MinRatio, so
    ''' set CheckMinDCalc afterwards if a different mode is needed.
    ''' </summary>
    Friend Property CheckMaxRatio() As Single
        Get
            Return m_checkmaxratio
        End Get
        Set(ByVal Value As Single)
            If Value <= 1.0 And Value > 0 Then
                m_checkmaxratio = Value
                m_mindcalc = CalcMemberD.MinRatio
            End If
        End Set
    End Property
    Friend Property CheckMinDCalc() As CalcMemberD
        Get
            Return m_mindcalc
        End Get
        Set(ByVal value As CalcMemberD)
            m_mindcalc = value
        End Set
    End Property
    ''' <summary>
    ''' Values outside 1 to 90 are ignored and the previous height is kept.
    ''' </summary>
    Friend Property FemaleHeight() As Integer
        Get
            Return m_femaleh
        End Get
        Set(ByVal value As Integer)
            If value <= 0 Then Exit Property
            If value > 90 Then Exit Property
            m_femaleh = value
        End Set
    End Property
    ''' <summary>
    ''' Changes one girder's section and recomputes it. gno is 1-based, and a non-positive argument
    ''' leaves that field unchanged. A new b also raises d and calcd to at least b. Example: b = 150
    ''' on a 120 × 105 girder sets d to 150.
    ''' </summary>
    Friend Sub GerdMaterialChange(ByVal kaino As Integer, _
                                  ByVal gno As Integer, _
                                  ByVal b As Integer, _
                                  ByVal d As Integer, _
                                  ByVal jyusyu As Integer)
        Dim kai As Integer = kaino - m_minkai
        Dim gindex As Integer = gno - 1
        Dim sparr As ArrayList = m_calcdata(kai, gindex).spandata
        Dim gmate As GerdMaterial = m_material(kaino - m_minkai, gindex)
        If b > 0 Then
            gmate.b = b
            gmate.calcb = b
            If gmate.d < b Then gmate.d = b
            If gmate.calcd < b Then gmate.calcd = b
        End If
        If d > 0 Then
            gmate.d = d
            gmate.calcd = d
        End If
        If jyusyu > 0 Then gmate.jyusyu = jyusyu
        m_material(kaino - m_minkai, gindex) = gmate
        GerdOneCalcA(sparr, gmate)
        ' Stored again after the calculation because GerdOneCalcA takes gmate by reference and may
        ' have raised calcd in its depth search.
        m_material(kai, gindex) = gmate
        m_calcdata(kai, gindex).spandata = sparr

    End Sub
    ''' <summary>
    ''' 0 selects the dovetail area at the ends ShearRatio treats as switchable, and any other value
    ''' the full section m_gerda.
    ''' </summary>
    Public Property GerdEndType() As Integer
        Get
            Return m_gerdend
        End Get
        Set(ByVal value As Integer)
            m_gerdend = value

        End Set
    End Property
    ''' <summary>
    ''' Applies the same rule as the single-girder overload to every girder on the storey, then
    ''' reruns CalcKai and returns its rows. CalcKai clears calcd before recalculating, so the new d
    ''' and calcb are what take effect.
    ''' </summary>
    Friend Function GerdMaterialChange(ByVal kaino As Integer, ByVal b As Integer, ByVal d As Integer, ByVal jyusyu As Integer) As String()
        Dim kai As Integer = kaino - m_minkai
        Dim gmate As GerdMaterial
        For gindex As Integer = 0 To m_gerdcount - 1
            ' A zero Pos1.X marks the end of the girder list, since girders are packed from index
            ' 0.
            If g_gerd(kaino, gindex).Pos1.X = 0 Then Exit For
            gmate = m_material(kai, gindex)
            If b > 0 Then
                gmate.b = b
                gmate.calcb = b
                If gmate.d < b Then gmate.d = b
                If gmate.calcd < b Then gmate.calcd = b
            End If
            If d > 0 Then
                gmate.d = d
                gmate.calcd = d
            End If
            If jyusyu > 0 Then gmate.jyusyu = jyusyu
            m_material(kai, gindex) = gmate
        Next
        Dim retarr() As String = CalcKai(kaino)
        Return retarr
    End Function
    ''' <summary>
    ''' Returns one row per span of every girder on the storey, each prefixed with kaino + 1. It
    ''' also records each girder's first and last row in m_material, so GerdIndexDataIndexList can
    ''' map a girder to its rows. Example: girders with 3 and 2 spans get rows 0-2 and 3-4.
    ''' </summary>
    Friend Function GetGerdSpanData(ByVal kaino As Integer) As String()
        Dim kai As Integer = kaino - m_minkai
        Dim retarr() As String = {}
        Dim startindex As Integer = 0
        For gindex As Integer = 0 To g_gerd.GetLength(1) - 1
            If g_gerd(kaino, gindex).Pos1.X = 0 Then Exit For
            Dim endindex As Integer = m_calcdata(kai, gindex).spandata.Count - 1
            Dim szstart As Integer = startindex
            For spindex As Integer = 0 To endindex
                ReDim Preserve retarr(startindex)
                retarr(startindex) = (kaino + 1).ToString & "," & GerdSpanData(kai, gindex, spindex)
                startindex += 1
            Next
            m_material(kai, gindex).startindex = szstart
            m_material(kai, gindex).endindex = startindex - 1
        Next
        Return retarr
    End Function
    ''' <summary>
    ''' Returns {startindex, endindex} as set by the last GetGerdSpanData call for that storey.
    ''' </summary>
    Friend Function GerdIndexDataIndexList(ByVal kaino As Integer, ByVal gindex As Integer) As Integer()
        Dim reth(1) As Integer
        reth(0) = m_material(kaino - m_minkai, gindex).startindex
        reth(1) = m_material(kaino - m_minkai, gindex).endindex
        Return reth
    End Function
    ''' <summary>
    ''' Row layout: 0 span index, 1-7 listdata (no, female, axes, span), 8 loss code, 9 load flags,
    ''' 10-12 jyusyu, b, d, 13-15 depth, deflection and judgement, 16-19 positions. RatioListFormat
    ''' depends on these positions.
    ''' </summary>
    Friend Function GerdSpanData(ByVal kaiindex As Integer, ByVal gerdindex As Integer, ByVal spanindex As Integer) As String
        Dim gspan As GerdSpan = CType(m_calcdata(kaiindex, gerdindex).spandata(spanindex), GerdSpan)
        Dim spdata As String = gspan.LoadDataString
        Dim satress As String = SpanStressString(kaiindex, gerdindex, gspan)
        Dim list As String = spanindex.ToString & "," & gspan.listdata(gerdindex) & ","
        Dim lossdata As String = gspan.Lossdata
        list += lossdata & "," & spdata & ","
        list += m_material(kaiindex, gerdindex).listdata & "," & satress & ","
        list += gspan.PosData
        Return list

    End Function

    ''' <summary>
    ''' Returns "depth,deflection,judgement", where depth is calcd, or d when calcd is 0. The
    ''' deflection reads "δ&lt;n&gt;(1/ratio)" with n the combination's enum value plus one, or
    ''' "(-----)" when the ratio is 1000 or more or δ is 0. The judgement comes from whichever of
    ''' deltaratio and spanratio has the larger maxratio, with ties going to deltaratio. Example:
    ''' bending 0.72 under GP beating a deflection ratio of 0.60 gives "1&lt;1&gt;(0.72)".
    ''' </summary>
    Private Function SpanStressString(ByVal kaiindex As Integer, ByVal gerdindex As Integer, ByVal gspan As GerdSpan) As String
        Dim dbData As Integer = m_material(kaiindex, gerdindex).calcd
        If dbData = 0 Then
            dbData = m_material(kaiindex, gerdindex).d
        End If
        Dim gspanr As SpanStress = gspan.spanratio
        Dim gspand As SpanStress = gspan.deltaratio
        Dim hstr As String
        ' CInt of the flag string built by LoadDataString, which is zero only when no flag is set.
        Dim loadpara As Integer = CInt(gspan.LoadDataString)
        If loadpara > 0 Then
            hstr = dbData.ToString & "," & gspand.delta.ToString("0.00")
            hstr += "<" & (CInt(gspand.maxcalctype) + 1).ToString & ">"
            If gspand.deltaspan < 1000 And gspand.delta > 0 Then
                hstr += "(1/" & gspand.deltaspan.ToString & "),"
            Else
                hstr += "(-----),"
            End If
            If SingleCompare(gspand.maxratio, gspanr.maxratio) = -1 Then
                hstr += (gspanr.maxcalctype + 1).ToString
                hstr += "<" & gspanr.maxstress & ">"
                hstr += "(" & gspanr.maxratio.ToString("0.00") & ")"
            Else
                hstr += (gspand.maxcalctype + 1).ToString
                hstr += "<" & gspand.maxstress & ">"
                hstr += "(" & gspand.maxratio.ToString("0.00") & ")"
            End If
        Else
            hstr = dbData.ToString & ",----,----"
        End If
        Return hstr
    End Function


    ''' <summary>
    ''' Compact text of the span's loss fields, prefixed c, s, s, g, g.
    ''' </summary>
    Private Function lossdata(ByVal gs As GerdSpan) As String
        Dim str As String = "c" & gs.clmno.ToString & _
                            "s" & gs.nedaloss1.ToString & _
                            "s" & gs.nedaloss2.ToString & _
                            "g" & gs.gerdloss1.ToString & _
                            "g" & gs.gerdloss2.ToString
        Return str
    End Function

    ''' <summary>
    ''' kaino here is the storey number. It returns a title line followed by the span's LoadData
    ''' table.
    ''' </summary>
    Friend Function GerdLoadData(ByVal kaino As Integer, ByVal gerdindex As Integer, ByVal spanindex As Integer) As String
        Dim kai As Integer = kaino - m_minkai
        Dim gerdcalcdatac As GerdCalcdata = m_calcdata(kai, gerdindex)
        Dim sparr As ArrayList = gerdcalcdatac.spandata
        Dim gspan As GerdSpan = CType(sparr(spanindex), GerdSpan)
        Dim wpload As LoadData = gspan.wpload
        Dim str As String = "梁区間作用荷重" & vbCrLf & wpload.LoadDataString
        Return str
    End Function

    ''' <summary>
    ''' arr holds triples (storey number, 1-based girder, span index). Each triple is recalculated
    ''' with GerdSpanCalc and its row returned in the same order.
    ''' </summary>
    Friend Function MemberRegData(ByVal arr As ArrayList) As String()
        Dim retstr() As String = {}
        Dim kaino As Integer
        Dim gerdindex As Integer
        Dim spanindex As Integer
        Dim strindex As Integer = 0
        For ic As Integer = 0 To arr.Count - 1 Step 3
            kaino = CInt(arr(ic)) - m_minkai
            gerdindex = CInt(arr(ic + 1)) - 1
            spanindex = CInt(arr(ic + 2))
            ReDim Preserve retstr(strindex)
            retstr(strindex) = GerdSpanCalc(kaino + m_minkai, gerdindex, spanindex)
            strindex += 1
        Next
        Return retstr
    End Function

    ''' <summary>
    ''' Builds spans for every storey from the top down. Init runs it before any loads are read.
    ''' </summary>
    Private Sub GerdSpanSet()
        Dim kaino As Integer
        For kaino = m_kaisuu To m_minkai Step -1
            GerdSpanSet(kaino)
        Next

    End Sub

    ''' <summary>
    ''' Builds the spans and material of every girder on a storey. Supports come from MemberSupport
    ''' on storey kaino + 1. On storeys strictly between m_minkai and m_kaisuu, girders reported by
    ''' BendGirdTrue drop every support whose LineAndPoint result against bsup1-bsup2 lies strictly
    ''' between LPSAMESP and SPSTARTP, which joins the spans there. These are the intermediate
    ''' supports the printed notes say are excluded.
    ''' </summary>
    Private Sub GerdSpanSet(ByVal kaino As Integer)
        Dim kai As Integer = kaino - m_minkai
        Dim sprt() As Support
        Dim gmate As GerdMaterial
        For gindex As Integer = 0 To m_gerdcount - 1
            ' Exit Sub ends the storey at the first empty slot, so the girders are assumed to be
            ' packed.
            If g_gerd(kaino, gindex).Pos1.X = 0 Then Exit Sub
            sprt = MemberSupport(kaino + 1, g_gerd(kaino, gindex), TaoMember.HARI)

            If kaino < m_kaisuu And kaino > m_minkai Then
                Dim bsup1 As Support = Nothing
                Dim bsup2 As Support = Nothing
                Dim bend As Boolean = g_appdata.g_clsbend.BendGirdTrue(kaino + 1, gindex + 1, bsup1, bsup2)
                If bend Then
                    Dim sporg As Integer = sprt.Length - 1
                    Dim newsprt As New ArrayList
                    For spindex As Integer = 0 To sporg
                        Dim lphanc As TaoLINEPOINT = LineAndPoint(bsup1.pos, bsup2.pos, sprt(spindex).pos)
                        If Not (lphanc > TaoLINEPOINT.LPSAMESP And _
                            lphanc < TaoLINEPOINT.SPSTARTP) Then
                            newsprt.Add(sprt(spindex))
                        End If
                    Next
                    ' Rebuilds sprt from the kept supports in their original order, so the span
                    ' order is preserved.
                    ReDim sprt(newsprt.Count - 1)
                    For spindex As Integer = 0 To newsprt.Count - 1
                        sprt(spindex) = CType(newsprt(spindex), Support)
                    Next
                End If
            End If
            GerdCalcDataSpanSet(kai, gindex, sprt)
            ' calcb and calcd are never set here and stay 0, meaning "use b and d" until a check
            ' or an edit sets them.
            gmate.jyusyu = CInt(g_gerd(kaino, gindex).A)
            gmate.b = CInt(g_gerd(kaino, gindex).B)
            gmate.d = CInt(g_gerd(kaino, gindex).C)
            gmate.calcmind = gmate.d
            m_material(kai, gindex) = gmate
            m_calcdata(kai, gindex).material = gmate
        Next
    End Sub
    ''' <summary>
    ''' Turns n supports into n - 1 spans in support order. g_gerd F selects cantilevers: 1 marks
    ''' the first span, 2 the last, 3 both. Example: 4 supports and F = 3 give spans 0-2, with span
    ''' 0 marked 1 and span 2 marked 2. With a single span and F = 3 the second test runs last, so
    ''' the span ends up marked 2.
    ''' </summary>
    Private Sub GerdCalcDataSpanSet(ByVal kaiindex As Integer, ByVal gindex As Integer, ByVal sprt() As Support)
        Dim lp As Integer = sprt.Length - 1
        Dim gspan As GerdSpan
        Dim kaino As Integer = kaiindex + m_minkai
        Dim simplecanty As Integer = CInt(g_gerd(kaino, gindex).F)
        Dim femaleindex As Integer = 1
        With m_calcdata(kaiindex, gindex)
            .init()
        End With
        ' init runs once per girder. The same gspan value is refilled for each span and a copy
        ' added to the list.
        gspan.init()
        For ic As Integer = 0 To lp - 1
            gspan.pos1 = sprt(ic).pos
            gspan.pos2 = sprt(ic + 1).pos
            gspan.span = PointPointLength(gspan.pos1, gspan.pos2)
            gspan.xjiku1 = JikuNameX(gspan.pos1.X)
            gspan.yjiku1 = JikuNameY(gspan.pos1.Y)
            gspan.xjiku2 = JikuNameX(gspan.pos2.X)
            gspan.yjiku2 = JikuNameY(gspan.pos2.Y)
            If simplecanty = 1 Or simplecanty = 3 Then
                If ic = 0 Then gspan.simplecanty = 1
            End If
            If simplecanty = 2 Or simplecanty = 3 Then
                If ic = lp - 1 Then gspan.simplecanty = 2
            End If
            ' Loss flags and the joint code are worked out only when losses are on. Init calls
            ' GerdSpanSet before it assigns m_gerdloss, so on the first Init this sees the field's
            ' initial value of 1.
            If m_gerdloss = 1 Then
                KukanLoss(gspan, kaiindex, gindex)
                femaleindex = GerdMaleFemale(kaino, gindex, _
                                             gspan.pos1, gspan.pos2)
                gspan.female = femaleindex

            End If
            m_calcdata(kaiindex, gindex).spandata.Add(gspan)
        Next
    End Sub
    ''' <summary>
    ''' Scans the girders of storey kaiindex + 1. One whose Pos1 lands on the span sets the
    ''' pos2-side flag, and one whose Pos2 lands there sets the pos1-side flag. A girder deeper than
    ''' 120 is stored by its 1-based index as a girder end, otherwise as a joist flag. The scan
    ''' stops once both sides have a flag. Example: a depth-150 girder with Pos1 on the span gives
    ''' gerdloss2 = its index + 1, and depth 120 gives nedaloss2 = 1.
    ''' </summary>
    Private Sub KukanLoss(ByRef gspan As GerdSpan, ByVal kaiindex As Integer, ByVal gindex As Integer)
        Dim kaino As Integer = kaiindex + 1
        gspan.gerdloss1 = 0
        gspan.gerdloss2 = 0
        gspan.nedaloss1 = 0
        gspan.nedaloss2 = 0
        Dim crossindex As TaoLINEPOINT
        Dim d As Integer
        For ic As Integer = 0 To g_gerd.GetLength(1) - 1
            If g_gerd(kaino, ic).Pos1.X = 0 Then Exit For
            d = CInt(g_gerd(kaino, ic).C)
            crossindex = LineAndPoint(gspan.pos1, gspan.pos2, g_gerd(kaino, ic).Pos1)
            If crossindex > TaoLINEPOINT.LPSAMESP And crossindex < TaoLINEPOINT.SPSTARTP Then
                If d > 120 Then
                    gspan.gerdloss2 = ic + 1
                Else
                    gspan.nedaloss2 = 1
                End If
            Else
                crossindex = LineAndPoint(gspan.pos1, gspan.pos2, g_gerd(kaino, ic).Pos2)
                If crossindex > TaoLINEPOINT.LPSAMESP And crossindex < TaoLINEPOINT.SPSTARTP Then
                    If d > 120 Then
                        gspan.gerdloss1 = ic + 1
                    Else
                        gspan.nedaloss1 = 1
                    End If
                End If
            End If
            ' Stops early once each end has some flag, so later girders cannot overwrite the first
            ' hits.
            If gspan.gerdloss1 > 0 Or gspan.nedaloss1 > 0 Then
                If gspan.gerdloss2 > 0 Or gspan.nedaloss2 > 0 Then Exit For
            End If
        Next
        ' A fresh list per span keeps spans from sharing column lists.
        gspan.clmno = New ArrayList
        ' Joists from floor and balcony members are searched only when g_nedacalc is 0 and the
        ' girder scan found no joist end.
        If g_appdata.g_nedacalc = 0 Then
            If gspan.nedaloss1 = 0 And gspan.nedaloss2 = 0 Then
                NedaLoss(g_gerd(kaino, gindex).Pos1, g_gerd(kaino, gindex).Pos2, kaiindex, gspan)
            End If
        End If
        For ic As Integer = 0 To g_colm.GetLength(1) - 1
            ' Exit Sub at the first empty column slot ends the routine, since the column scan is
            ' its last step.
            If g_colm(kaino, ic).Pos.X = 0 Then Exit Sub
            crossindex = LineAndPoint(gspan.pos1, gspan.pos2, g_colm(kaino, ic).Pos)
            If crossindex > TaoLINEPOINT.LPSAMESP And crossindex < TaoLINEPOINT.SPSTARTP Then
                ' Only columns with no column at the same point one storey down count as sitting
                ' on the girder.
                If SearchColm(kaino - 1, g_colm(kaino, ic).Pos) = -1 Then
                    gspan.clmno.Add(ic + 1)
                End If

            End If
        Next
    End Sub
    ''' <summary>
    ''' Runs only for girders whose Houkou is up or right. It scans g_yuka and then g_balc members
    ''' of the storey. Members with HoukouChange -3 against an upward girder, or 3 against a
    ''' rightward one, are clipped against the span. If the first clipped point's cross coordinate
    ''' equals the member's first end, the pos1 flag is set. If it equals the second end, the pos2
    ''' flag is set. If it lies strictly between them, both are set. It returns once both flags are
    ''' set.
    ''' </summary>
    Private Sub NedaLoss(ByVal gpos1 As PointF, ByVal gpos2 As PointF, ByVal yukakaiindex As Integer, ByRef gspan As GerdSpan)
        Dim spanp1 As PointF = gspan.pos1, spanp2 As PointF = gspan.pos2
        Dim gerdhoukou As Integer = CInt(Houkou(gpos1, gpos2))
        If gerdhoukou <> TaoHoukou.HoukouUP AndAlso gerdhoukou <> TaoHoukou.HoukouRight Then Exit Sub
        Dim compres1 As Integer
        Dim compres2 As Integer
        For ic As Integer = 0 To g_yuka.GetLength(1) - 1
            Dim ppos1 As PointF = g_yuka(yukakaiindex, ic).Pos1
            If ppos1.X = 0 Then Exit For
            Dim ppos2 As PointF = g_yuka(yukakaiindex, ic).Pos2
            Dim hou As Integer = HoukouChange(ppos1, ppos2, True)
            KabeLineCross(yukakaiindex + 1, ppos1, ppos2, True)
            Dim netrue As Boolean
            If gerdhoukou = TaoHoukou.HoukouUP Then
                If hou = -3 Then
                    netrue = True
                Else
                    netrue = False
                End If
            Else
                If hou = 3 Then
                    netrue = True
                Else
                    netrue = False
                End If

            End If
            If netrue Then
                Dim ans1 As PointF
                Dim ans2 As PointF
                If LineCliping(ppos1, ppos2, spanp1, spanp2, ans1, ans2) Then
                    ' For an upward girder the members run along X, so X is compared; for a
                    ' rightward girder Y is compared.
                    If gerdhoukou = TaoHoukou.HoukouUP Then
                        compres1 = SingleCompare(ans1.X, ppos1.X)
                        compres2 = SingleCompare(ans1.X, ppos2.X)
                    Else
                        compres1 = SingleCompare(ans1.Y, ppos1.Y)
                        compres2 = SingleCompare(ans1.Y, ppos2.Y)

                    End If
                    If compres1 = 0 Then
                        gspan.nedaloss1 = 1
                    ElseIf compres2 = 0 Then
                        gspan.nedaloss2 = 1
                    Else
                        If compres1 = 1 AndAlso compres2 = -1 Then
                            gspan.nedaloss1 = 1
                            gspan.nedaloss2 = 1
                        End If
                    End If
                    If gspan.nedaloss1 = 1 And gspan.nedaloss2 = 1 Then Exit Sub
                End If
            End If
        Next
        ' Same test repeated for balcony members. It is reached only if the floor members did not
        ' set both flags.
        For ic As Integer = 0 To g_balc.GetLength(1) - 1
            Dim ppos1 As PointF = g_balc(yukakaiindex, ic).Pos1
            If ppos1.X = 0 Then Exit For
            Dim ppos2 As PointF = g_balc(yukakaiindex, ic).Pos2
            Dim hou As Integer = HoukouChange(ppos1, ppos2, True)
            KabeLineCross(yukakaiindex + 1, ppos1, ppos2, True)
            Dim netrue As Boolean
            If gerdhoukou = TaoHoukou.HoukouUP Then
                If hou = -3 Then
                    netrue = True
                Else
                    netrue = False
                End If
            Else
                If hou = 3 Then
                    netrue = True
                Else
                    netrue = False
                End If

            End If
            If netrue Then
                Dim ans1 As PointF
                Dim ans2 As PointF
                If LineCliping(ppos1, ppos2, spanp1, spanp2, ans1, ans2) Then
                    If gerdhoukou = TaoHoukou.HoukouUP Then
                        compres1 = SingleCompare(ans1.X, ppos1.X)
                        compres2 = SingleCompare(ans1.X, ppos2.X)
                    Else
                        compres1 = SingleCompare(ans1.Y, ppos1.Y)
                        compres2 = SingleCompare(ans1.Y, ppos2.Y)

                    End If
                    If compres1 = 0 Then
                        gspan.nedaloss1 = 1
                    ElseIf compres2 = 0 Then
                        gspan.nedaloss2 = 1
                    Else
                        If compres1 = 1 AndAlso compres2 = -1 Then
                            gspan.nedaloss1 = 1
                            gspan.nedaloss2 = 1
                        End If
                    End If
                    If gspan.nedaloss1 = 1 And gspan.nedaloss2 = 1 Then Exit Sub
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Z factor: start at 1, subtract m_gerdlossneda for each joist end (only when d &gt;= 150),
    ''' m_gerdlossari for each girder end, and m_gerdlosshozo once when columns sit on the span,
    ''' then round to two decimals. With rates 0.1/0.25/0.15, d = 180, one joist end, one girder end
    ''' and a column: 1 - 0.1 - 0.25 - 0.15 = 0.50. There is no lower bound, and all five losses
    ''' give 0.15. With losses off the factor is 1.
    ''' </summary>
    Private Function ZlossCalc(ByRef gspan As GerdSpan, ByVal d As Integer) As Single
        Dim modzabc As Single = 1.0
        If m_gerdloss = 1 Then
            If d >= 150 Then
                If gspan.nedaloss1 <> 0 Then modzabc -= m_gerdlossneda
                If gspan.nedaloss2 <> 0 Then modzabc -= m_gerdlossneda
            End If
            If gspan.gerdloss1 > 0 Then modzabc -= m_gerdlossari
            If gspan.gerdloss2 > 0 Then modzabc -= m_gerdlossari
            If gspan.clmno.Count > 0 Then modzabc -= m_gerdlosshozo
        End If
        modzabc = To45Adust(modzabc, 2)
        Return modzabc
    End Function
    Private Function ZlossData(ByRef gspan As GerdSpan, ByVal d As Integer) As String
        Dim str As String = ""
        If m_gerdloss = 1 Then
            Dim modzabc As Single = ZlossCalc(gspan, d)
            Dim c1 As Integer = 0
            Dim c2 As Integer = 0
            Dim c3 As Integer = 0
            If d >= 150 Then
                If gspan.nedaloss1 <> 0 Then
                    str += m_gerdlossneda.ToString("0.0")
                    c1 += 1
                End If
                If gspan.nedaloss2 <> 0 Then
                    If str <> "" Then str += " + "
                    str += m_gerdlossneda.ToString("0.0")
                    c1 += 1
                End If
            End If
            If gspan.gerdloss1 > 0 Then
                If str <> "" Then str += " + "
                str += m_gerdlossari.ToString("0.00")
                c2 += 1
            End If
            If gspan.gerdloss2 > 0 Then
                If str <> "" Then str += " + "
                str += m_gerdlossari.ToString("0.00")
                c2 += 1
            End If
            If gspan.clmno.Count > 0 Then
                If str <> "" Then str += " + "
                str += m_gerdlosshozo.ToString("0.00")
                c3 = 1
            End If
            ' A factor of exactly 1 means nothing was subtracted, so the built text is dropped and
            ' "1.0" is returned instead.
            If modzabc < 1 Then
                If str <> "" Then
                    If str.IndexOf("+") = -1 Then
                        str = "1 - " & str & " = "
                    Else
                        str = "1 - ( " & str & " ) = "
                    End If
                    str += modzabc.ToString("0.00")
                    If c1 > 0 Then str += "　　根太・甲乙梁"

                    Select Case c1
                        Case 1
                            str += "片側"
                        Case 2
                            str += "両側"
                    End Select

                    If c2 > 0 Then str += "　　大入れ蟻掛け"

                    Select Case c2
                        Case 1
                            str += "片側"
                        Case 2
                            str += "両側"
                    End Select
                    If c3 > 0 Then str += "　　ほぞ差し"


                End If
            End If
        End If
        If str = "" Then str = "1.0"
        Return str
    End Function
    Private Function IlossCalc(ByRef gspan As GerdSpan, ByVal d As Integer) As Single
        Dim modiabc As Single = 1.0
        If gspan.gerdloss1 > 0 And gspan.gerdloss2 > 0 And gspan.clmno.Count > 0 Then
            If d < 240 Then
                modiabc = 0.7
            Else
                modiabc = 0.8
            End If
        Else
            If (gspan.gerdloss1 > 0 Or gspan.gerdloss2 > 0) Or gspan.clmno.Count > 0 Then
                modiabc = 0.9
            End If
        End If
        Return modiabc
    End Function

    ''' <summary>
    ''' Text form of IlossCalc, with the same branch order and the reason appended.
    ''' </summary>
    Private Function IlossData(ByRef gspan As GerdSpan, ByVal d As Integer) As String
        Dim str As String = ""
        If gspan.gerdloss1 > 0 And gspan.gerdloss2 > 0 And gspan.clmno.Count > 0 Then
            If d < 240 Then
                str += "0.7　　両側小梁+上階柱　D < 240"
            Else
                str += "0.8　　両側小梁+上階柱　D >= 240"
            End If
        Else
            If (gspan.gerdloss1 > 0 Or gspan.gerdloss2 > 0) Or gspan.clmno.Count > 0 Then

                str += "0.9　　片側小梁または上階柱"
            Else
                str += "1.0　　欠損なし"
            End If
        End If
        Return str
    End Function

    ''' <summary>
    ''' 梁の上下で上下での階高差異を検討して、クロスする梁Indexを返す。
    ''' </summary>
    Friend Function MaleFemaleHeightCheck(ByVal kaiindex As Integer, ByVal index As Integer) As Integer()
        ' The returned indexes are crossing girders on the same storey. FemaleHeightRecalc raises
        ' their depths against this girder.
        Dim retarr() As Integer = EndCrossGerd(kaiindex, index)
        Return retarr

    End Function


#Region "PxDataRead"

    ''' <summary>
    ''' For G, P1, P2 and S, opens the record file m_testgpsfile plus the digit with record length
    ''' Len(mxyq) and passes it to PnnKaiData. Missing files are skipped. Random-access records are
    ''' numbered from 1.
    ''' </summary>
    Private Sub PnnDataRead()

        For fi As GPSKtype = GPSKtype.G To GPSKtype.S
            Dim testgpsfile As String = m_testgpsfile & CInt(fi).ToString("0")
            If Not FileExists(testgpsfile) Then Continue For
            Dim fileno As Integer = FreeFile()
            FileOpen(fileno, testgpsfile, OpenMode.Random, , , Len(mxyq))

            PnnKaiData(fi, fileno)
            FileClose(fileno)

        Next
    End Sub

    ''' <summary>
    ''' Reads records one after another from record 1, storey by storey from m_kaisuu down. A record
    ''' with negative kaino ends the current storey, so the file's storey groups must come in the
    ''' same top-down order. Records with a start or end support X above 0 become loads, except
    ''' column members. Reading stops when recno passes maxno, which is LOF divided by the record
    ''' length.
    ''' </summary>
    Private Sub PnnKaiData(ByVal gpsk As GPSKtype, ByVal fileno As Integer)
        ' FileGet needs a ValueType variable by reference, so the record is read into this boxed
        ' copy and cast back into mxyq.
        Dim fldtype As System.ValueType = Me.mxyq
        Dim recno As Integer = 1
        Dim maxno As Long = LOF(fileno) \ Len(mxyq)
        For kaino As Integer = m_kaisuu To m_minkai Step -1
            Dim kaiindex As Integer = kaino - m_minkai
            Do
                FileGet(fileno, fldtype, recno)
                Me.mxyq = CType(fldtype, Clscalc.Xyq)
                If mxyq.kaino < 0 Then
                    recno = recno + 1
                    Exit Do
                End If
                If mxyq.isupx > 0 Or mxyq.jsupx > 0 Then
                    Dim saikiload As String = ""
                    Dim saikino As Integer = recno
                    ' A positive saikiNo points to another record. Member and number are taken
                    ' from it, and its record number is used for the duplicate check in place of
                    ' recno.
                    If mxyq.saikiNo > 0 Then
                        FileGet(fileno, fldtype, mxyq.saikiNo)
                        Dim xyqsaiki As Clscalc.Xyq = CType(fldtype, Clscalc.Xyq)
                        mxyq.member = xyqsaiki.member
                        mxyq.memberindex = xyqsaiki.memberindex
                        saikino = mxyq.saikiNo
                    End If
                    If mxyq.member <> TaoMember.HASIRA Then
                        PnDataSetA(kaiindex, gpsk, mxyq, saikino, saikiload)
                    End If
                End If
                recno = recno + 1
                If recno > maxno Then Exit Sub
            Loop
        Next

    End Sub

    ''' <summary>
    ''' Finds the girder and span that carry the record and drops the record when none matches.
    ''' </summary>
    Private Sub PnDataSetA(ByVal kaiindex As Integer, ByVal gpsk As GPSKtype, ByVal mxyq As Clscalc.Xyq, ByVal recode As Integer, ByVal saikiload As String)
        Dim spanindex As Integer
        Dim p1 As New PointF(mxyq.isupx, mxyq.isupy)
        Dim p2 As New PointF(mxyq.jsupx, mxyq.jsupy)
        Dim kukan As Integer = KukanIndex(kaiindex, p1, p2, spanindex)
        If kukan < 0 Then Exit Sub
        PnDataSetB(kaiindex, kukan, spanindex, gpsk, mxyq, p1, p2, recode, saikiload)
    End Sub

    ''' <summary>
    ''' Skips records already used for this span in this row, and for girder members also when the
    ''' record they refer to is already present. The edited span is written back because GerdSpan is
    ''' a value copy.
    ''' </summary>
    Private Sub PnDataSetB(ByVal kaiindex As Integer, _
                           ByVal dataindex As Integer, _
                           ByVal spanindex As Integer, _
                           ByVal gpsk As GPSKtype, _
                           ByVal mxyq As Clscalc.Xyq, _
                           ByVal p1 As PointF, _
                           ByVal p2 As PointF, _
                           ByVal recode As Integer, _
                           ByVal saikiload As String)

        Dim sparr As ArrayList = m_calcdata(kaiindex, dataindex).spandata
        Dim gspan As GerdSpan = CType(sparr(spanindex), GerdSpan)
        Dim lData As LoadData = gspan.wpload
        If lData.recodeno(gpsk).Contains(recode) Then Exit Sub
        If mxyq.member = TaoMember.HARI Then
            Dim kk As Integer = mxyq.saikiNo
            If kk > 0 Then
                If lData.recodeno(gpsk).Contains(kk) Then Exit Sub
            End If
        End If

        PnDataSetC(gpsk, mxyq, gspan, p1, p2, kaiindex, recode, saikiload)
        sparr(spanindex) = gspan
        m_calcdata(kaiindex, dataindex).spandata = sparr
    End Sub

    ''' <summary>
    ''' XyqPorW code 1 adds a point load, 2 a distributed load, and 0 adds nothing.
    ''' </summary>
    Private Sub PnDataSetC(ByVal gpsk As GPSKtype, _
                           ByVal mxyq As Clscalc.Xyq, _
                           ByRef gspan As GerdSpan, _
                           ByVal p1 As PointF, _
                           ByVal p2 As PointF, _
                           ByVal kaiindex As Integer, _
                           ByVal recode As Integer, _
                           ByVal saikiload As String)
        Select Case XyqPorW(mxyq)
            Case 1
                If mxyq.member <> TaoMember.HASIRA Then
                    PloadDataSet(gpsk, mxyq, gspan, p1, p2, kaiindex, _
                                 recode, saikiload)
                End If

            Case 2
                WloadDataSet(gpsk, mxyq, gspan, p1, p2, recode)
        End Select

    End Sub
    ''' <summary>
    ''' Returns 0 for a column record whose start support is also a column, 1 for a point load, 2
    ''' for a distributed load. A record is distributed only when h1 or h2 is non-zero and canty is
    ''' 0, and canty &gt; 0 makes it a point load. Example: h1 = 0.9, h2 = 0, canty = 0 gives 2.
    ''' </summary>
    Private Function XyqPorW(ByVal mxyq As Clscalc.Xyq) As Integer
        If mxyq.member = TaoMember.HASIRA Then
            If mxyq.isupmember = TaoMember.HASIRA Then
                XyqPorW = 0
                Exit Function
            End If
        End If

        If mxyq.h1 <> 0 OrElse mxyq.h2 <> 0 Then
            If mxyq.canty > 0 OrElse (mxyq.h1 = 0 AndAlso mxyq.h2 = 0) Then
                XyqPorW = 1 '集中荷重
            Else
                XyqPorW = 2 '分布荷重
            End If
        Else
            XyqPorW = 1
        End If

    End Function

    ''' <summary>
    ''' Distributed loads get LoadType W for G, P1 and P2 and SnowW for S. The record number is
    ''' added to recodeno so PnDataSetB will not take it again.
    ''' </summary>
    Private Sub WloadDataSet(ByVal gpsk As GPSKtype, _
                             ByVal mxyq As Clscalc.Xyq, _
                             ByRef gspan As GerdSpan, _
                             ByVal p1 As PointF, _
                             ByVal p2 As PointF, _
                             ByVal recode As Integer)
        Dim wp As New WLoadData
        Select Case gpsk
            Case GPSKtype.G, GPSKtype.P1, GPSKtype.P2
                wp.ltype = LoadType.W
            Case GPSKtype.S
                wp.ltype = LoadType.SnowW
        End Select
        wp.gpsk = gpsk
        wp.member = mxyq.member
        wp.no = mxyq.memberindex + 1
        ' Shifts a by the distance from the span's pos1 to the record's start support, so
        ' positions are measured from the span start. Example: start 1.82 from pos1 and mxyq.a 0.5
        ' give 2.32.
        Dim lsa As Single = PointPointLength(gspan.pos1, p1) + mxyq.a
        wp.a = lsa
        wp.b = mxyq.b
        wp.c = mxyq.c
        wp.unit = mxyq.unit
        wp.width1 = mxyq.h1
        wp.width2 = mxyq.h2
        gspan.wpload.wloadadd(gpsk, wp)
        If Not gspan.wpload.recodeno(gpsk).Contains(recode) Then

            gspan.wpload.recodeno(gpsk).Add(recode)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same shift as WloadDataSet, except that records whose end member is FREE keep
    ''' mxyq.a unshifted. The force is Qa for cantilever records and unit otherwise.
    ''' </summary>
    Private Sub PloadDataSet(ByVal gpsk As GPSKtype, _
                                  ByVal mxyq As Clscalc.Xyq, _
                                  ByRef gspan As GerdSpan, _
                                  ByVal p1 As PointF, _
                                  ByVal p2 As PointF, _
                                  ByVal kaiindex As Integer, _
                                  ByVal recode As Integer, _
                                  ByVal saikiload As String)
        Dim pp As New PLoadData
        pp.gpsk = gpsk
        pp.member = mxyq.member
        pp.no = mxyq.memberindex + 1
        Dim lsa As Single = PointPointLength(gspan.pos1, p1) + mxyq.a
        pp.a = lsa
        If mxyq.jsupmember = TaoMember.FREE Then pp.a = mxyq.a
        pp.b = mxyq.b
        If mxyq.canty > 0 Then
            pp.weight = mxyq.Qa
        Else
            pp.weight = mxyq.unit
        End If
        pp.saikiload = saikiload
        gspan.wpload.ploadadd(gpsk, pp)
        If Not gspan.wpload.recodeno(gpsk).Contains(recode) Then

            gspan.wpload.recodeno(gpsk).Add(recode)
        End If
    End Sub

    ''' <summary>
    ''' Searches every girder of the storey for the span that carries the record. For a line record
    ''' it takes the first span overlapping p1-p2. For a point record, where Houkou is HoukouPoint
    ''' or either X is 0, it takes the first span whose LineAndPoint result for p1 lies between
    ''' LPSAMESP and SPSTARTP inclusive. Returns the girder index and sets spanindex, or returns -1.
    ''' The first match wins.
    ''' </summary>
    Private Function KukanIndex(ByVal kaiindex As Integer, _
                                  ByVal p1 As PointF, _
                                  ByVal p2 As PointF, _
                                  ByRef spanindex As Integer) As Integer

        Dim gspan As GerdSpan
        Dim houkou1 As Integer = CInt(Houkou(p1, p2))
        If p1.X = 0 OrElse p2.X = 0 Then houkou1 = TaoHoukou.HoukouPoint
        For c1 As Integer = 0 To m_calcdata.GetLength(1) - 1


            Dim sparr As ArrayList = m_calcdata(kaiindex, c1).spandata
            Dim sn As Integer
            ' Girder slots without spans have a Nothing list and are treated as having no spans.
            If sparr Is Nothing Then
                sn = 0
            Else
                sn = sparr.Count
            End If
            For c2 As Integer = 0 To sn - 1
                gspan = CType(sparr(c2), GerdSpan)
                Dim houkou2 As Integer = CInt(Houkou(gspan.pos1, gspan.pos2))
                If houkou1 <> TaoHoukou.HoukouPoint Then
                    If LineOverLapTrue(gspan.pos1, gspan.pos2, p1, p2) Then

                        spanindex = c2
                        Return c1
                    End If
                Else
                    Dim lphanc As TaoLINEPOINT = LineAndPoint(gspan.pos1, gspan.pos2, p1)
                    If lphanc >= TaoLINEPOINT.LPSAMESP AndAlso lphanc <= TaoLINEPOINT.SPSTARTP Then
                        spanindex = c2
                        Return c1
                    End If
                End If

            Next

        Next
        Return -1
    End Function

#End Region

    ''' <summary>
    ''' Builds m_calctype: GP, GPKX, GPKX1, GPKY, GPKY1 always (5 entries), plus GP7S, GPS, GPXS,
    ''' GPXS1, GPYS, GPYS1 when g_snowbd is 1 (11 entries). Each call rebuilds it, because the first
    ''' ReDim Preserve shrinks the array to one element.
    ''' </summary>
    Private Sub ProjectCalcType()
        Dim calcindex As Integer = 0
        ReDim Preserve m_calctype(calcindex)
        m_calctype(calcindex) = GerdStressType.GP
        calcindex += 1
        ReDim Preserve m_calctype(calcindex)
        m_calctype(calcindex) = GerdStressType.GPKX
        calcindex += 1
        ReDim Preserve m_calctype(calcindex)
        m_calctype(calcindex) = GerdStressType.GPKX1
        calcindex += 1
        ReDim Preserve m_calctype(calcindex)
        m_calctype(calcindex) = GerdStressType.GPKY
        calcindex += 1
        ReDim Preserve m_calctype(calcindex)
        m_calctype(calcindex) = GerdStressType.GPKY1
        calcindex += 1
        If g_appdata.g_snowbd = 1 Then
            ReDim Preserve m_calctype(calcindex)
            m_calctype(calcindex) = GerdStressType.GP7S
            calcindex += 1
            ReDim Preserve m_calctype(calcindex)
            m_calctype(calcindex) = GerdStressType.GPS
            calcindex += 1
            ReDim Preserve m_calctype(calcindex)
            m_calctype(calcindex) = GerdStressType.GPXS
            calcindex += 1
            ReDim Preserve m_calctype(calcindex)
            m_calctype(calcindex) = GerdStressType.GPXS1
            calcindex += 1
            ReDim Preserve m_calctype(calcindex)
            m_calctype(calcindex) = GerdStressType.GPYS
            calcindex += 1
            ReDim Preserve m_calctype(calcindex)
            m_calctype(calcindex) = GerdStressType.GPYS1
        End If
    End Sub
   
    ''' <summary>
    ''' Returns the distributed lines followed by the point lines. Both lists are compacted in
    ''' place.
    ''' </summary>
    Private Function LoadCollect(ByRef w() As GPSKdata, ByRef p() As GPSKdata, ByVal span As Single) As String
        Dim wstring As String = WLoadCollect(w, span)
        Dim pstring As String = PLoadCollect(p, span)
        Return wstring + pstring
    End Function

    ''' <summary>
    ''' Merges distributed loads with the same a and b: weight1 and weight2 are summed, distinct
    ''' source names are joined with "+", and merged-away entries have every weight zeroed and are
    ''' dropped. Each line reads "wN = w1(w2) N/m", names, a, b, and the remaining length span - (a
    ''' + b), or 0. Example: two loads at a = 0, b = 3.64 with 1200 and 800 give "w1 = 2000 N/m". w
    ''' is rewritten with the survivors.
    ''' </summary>
    Private Function WLoadCollect(ByRef w() As GPSKdata, ByVal span As Single) As String
        ' arr is the same array object as w, so the merge edits w's elements in place until the
        ' final ReDim Preserve gives w a new array.
        Dim arr() As GPSKdata = w
        Dim gd As GPSKdata
        Dim kk As Integer = 0
        Dim weight As Integer
        Dim wstring As String
        Dim headstr As String
        Dim retstr As String = ""
        If w.Length = 0 Then Return retstr
        ' A single entry is formatted directly. If both its weights are 0 the result is only a
        ' line break.
        If w.Length = 1 Then
            gd = w(0)
            If gd.weight1 <> 0 OrElse gd.weight2 <> 0 Then
                If gd.weight1 = gd.weight2 Then
                    weight = gd.weight1
                    wstring = weight.ToString
                Else
                    wstring = gd.weight1.ToString & _
                             "(" & gd.weight2.ToString & ")"
                End If
                wstring += " N/m"
                headstr = "w" & (kk + 1).ToString & " = " & wstring

                retstr = LeftAdjust(headstr, 20)
                retstr += LeftAdjust(gd.loadname, 25)
                retstr += RightAdjust(gd.a.ToString("0.000"), 10)
                retstr += RightAdjust(gd.b.ToString("0.000"), 10)
                Dim lastpos As Single = gd.a + gd.b
                ' The third column is the distance left after the load's end. It prints 0.000 when
                ' the load reaches the span end or goes past it.
                If SingleCompare(span, lastpos) = 1 Then
                    retstr += RightAdjust((span - lastpos).ToString("0.000"), 10)
                Else
                    retstr += RightAdjust("0.000", 10)
                End If
                gd.loadlist = retstr
                w(0) = gd
            End If
            Return retstr + vbCrLf
        End If
        For ic As Integer = 0 To arr.Length - 1
            gd = arr(ic)
            If gd.weight1 = 0 AndAlso gd.weight2 = 0 Then Continue For
            Dim wd1 As Integer = gd.weight1
            Dim wd2 As Integer = gd.weight2
            Dim arrlist As ArrayList = New ArrayList
            arrlist.Add(gd.loadname)
            For i As Integer = ic + 1 To arr.Length - 1
                If arr(i).weight1 = 0 AndAlso arr(i).weight2 = 0 Then Continue For
                ' Exact Single equality: loads merge only when a and b match to the last bit.
                If gd.a = arr(i).a AndAlso gd.b = arr(i).b Then
                    wd1 += arr(i).weight1
                    wd2 += arr(i).weight2
                    If arr(i).loadname <> "" Then
                        If Not arrlist.Contains(arr(i).loadname) Then
                            arrlist.Add(arr(i).loadname)
                        End If
                    End If
                    arr(i).weight1 = 0
                    arr(i).weight2 = 0
                    arr(i).weight = 0
                End If
            Next
            If wd1 = wd2 Then
                wstring = wd1.ToString
            Else
                wstring = wd1.ToString & _
                          "(" & wd2.ToString & ")"
            End If

            wstring += " N/m"
            headstr = "w" & (kk + 1).ToString & " = " & wstring

            retstr = LeftAdjust(headstr, 20)
            retstr += LeftAdjust(ArrayList2String(arrlist, "+"), 25)
            retstr += RightAdjust(gd.a.ToString("0.000"), 10)
            retstr += RightAdjust(gd.b.ToString("0.000"), 10)
            Dim lastpos As Single = gd.a + gd.b
            If SingleCompare(span, lastpos) = 1 Then
                retstr += RightAdjust((span - lastpos).ToString("0.000"), 10)
            Else
                retstr += RightAdjust("0.000", 10)
            End If
            gd.loadlist = retstr
            kk += 1
            gd.weight1 = wd1
            gd.weight2 = wd2
            arr(ic) = gd

        Next
        retstr = ""
        kk = 0
        For ic As Integer = 0 To arr.Length - 1
            If arr(ic).weight = 0 Then Continue For
            ReDim Preserve w(kk)
            w(kk) = arr(ic)
            kk += 1
            retstr += arr(ic).loadlist & vbCrLf
        Next
        Return retstr
    End Function

    ''' <summary>
    ''' Merges point loads at the same a (b is not compared) by summing weight. Lines read "pN =
    ''' force N", names, a, b, c. Example: 3000 and 1500 at a = 1.82 give "p1 = 4500 N". p is
    ''' rewritten with the survivors.
    ''' </summary>
    Private Function PLoadCollect(ByRef p() As GPSKdata, ByVal span As Single) As String
        Dim arr() As GPSKdata = p
        Dim kk As Integer = 0
        Dim gd As GPSKdata
        Dim headstr As String
        Dim retstr As String = ""
        If arr.Length = 0 Then Return retstr
        If arr.Length = 1 Then
            gd = arr(0)

            If gd.weight <> 0 Then
                headstr = "p" & (kk + 1).ToString & " = " & gd.weight.ToString & " N"
                retstr = LeftAdjust(headstr, 20)
                retstr += LeftAdjust(gd.loadname, 25)
                retstr += RightAdjust(gd.a.ToString("0.000"), 10)
                retstr += RightAdjust(gd.b.ToString("0.000"), 10)
                retstr += RightAdjust(gd.c.ToString("0.000"), 10)
                gd.loadlist = retstr
            End If
            ' arr is p itself, so this stores loadlist into the caller's single entry.
            arr(0) = gd
            Return retstr & vbCrLf
        End If

        For c1 As Integer = 0 To arr.Length - 1
            gd = arr(c1)
            If gd.weight = 0 Then Continue For
            Dim arrlist As New ArrayList
            arrlist.Add(gd.loadname)
            For c2 As Integer = c1 + 1 To arr.Length - 1
                If arr(c2).weight = 0 Then Continue For
                If gd.a = arr(c2).a Then
                    gd.weight += arr(c2).weight
                    If arr(c2).loadname <> "" Then
                        If Not arrlist.Contains(arr(c2).loadname) Then
                            arrlist.Add(arr(c2).loadname)
                        End If
                    End If
                    arr(c2).weight = 0
                End If
            Next
            headstr = "p" & (kk + 1).ToString & " = " & gd.weight.ToString & " N"
            retstr = LeftAdjust(headstr, 20)
            retstr += LeftAdjust(ArrayList2String(arrlist, "+"), 25)
            retstr += RightAdjust(gd.a.ToString("0.000"), 10)
            retstr += RightAdjust(gd.b.ToString("0.000"), 10)
            retstr += RightAdjust(gd.c.ToString("0.000"), 10)
            gd.loadlist = retstr
            kk += 1
            arr(c1) = gd
        Next
        retstr = ""
        kk = 0
        For c1 As Integer = 0 To arr.Length - 1
            If arr(c1).weight = 0 Then Continue For
            ReDim Preserve p(kk)
            p(kk) = arr(c1)
            kk += 1
            retstr += arr(c1).loadlist & vbCrLf
        Next
        Return retstr
    End Function


    ''' <summary>
    ''' Returns a block headed by the combination name, listing every entry that has a formatted
    ''' line, or an empty string when none has.
    ''' </summary>
    Private Function SpanLoadData(ByVal calctype As GerdStressType, ByVal w() As GPSKdata, ByVal p() As GPSKdata) As String
        Dim hstr As String = ""
        For ic As Integer = 0 To w.Length - 1
            If w(ic).weight1 = 0 AndAlso w(ic).weight2 = 0 Then Continue For
            If w(ic).loadlist <> "" Then
                hstr = hstr & w(ic).ToString & vbCrLf
            End If
        Next
        For ic As Integer = 0 To p.Length - 1
            If p(ic).weight <> 0 Then
                If p(ic).loadlist <> "" Then
                    hstr = hstr & p(ic).ToString & vbCrLf
                End If
            End If
        Next
        If hstr <> "" Then
            hstr = GerdStressName(calctype) & vbCrLf & hstr
            hstr += vbCrLf
        End If
        Return hstr
    End Function

    ''' <summary>
    ''' Fills w and p for strength and wdelta and pdelta for deflection for one combination.
    ''' WeightLoadType values are used directly as LoadData row numbers. GP takes dead plus
    ''' LiveLoad1 for strength and dead plus LiveLoad2 for deflection. Snow combinations add S
    ''' scaled by 0.7, 1.0 or 0.35. Horizontal combinations run only when their column-force list is
    ''' non-empty and use the strength lists for deflection too. A positive return means loads
    ''' exist, and callers skip the combination on 0.
    ''' </summary>
    Private Function CalcLoadTypeData(ByVal wpload As LoadData, _
                                      ByVal calctype As GerdStressType, _
                                      ByRef w() As GPSKdata, _
                                      ByRef p() As GPSKdata, _
                                      ByRef wdelta() As GPSKdata, _
                                      ByRef pdelta() As GPSKdata) As Integer
        ' The lists are cleared first because the CalcLoadType helpers append from their current
        ' length.
        ReDim w(-1)
        ReDim p(-1)
        ReDim wdelta(-1)
        ReDim pdelta(-1)
        Dim yy As Integer = 0
        Dim yd As Integer
        Select Case calctype
            Case GerdStressType.GP
                '梁用荷重　g + p
                CalcLoadType(wpload, WeightLoadType.DeadLoad, w, p)
                yy = CalcLoadType(wpload, WeightLoadType.LiveLoad1, w, p)
                yd = CalcLoadType(wpload, WeightLoadType.DeadLoad, wdelta, pdelta)
                yd = CalcLoadType(wpload, WeightLoadType.LiveLoad2, wdelta, pdelta)
            Case GerdStressType.GPKX
                '梁用荷重　g + p1 + kx
                If wpload.eploadx0.Length > 0 Then
                    CalcLoadType(wpload, WeightLoadType.DeadLoad, w, p)
                    CalcLoadType(wpload, WeightLoadType.LiveLoad2, w, p)
                    yy = CalcLoadTypeKX(wpload, p)
                    ' The deflection lists take the same arrays as the strength lists for the
                    ' horizontal cases.
                    wdelta = w
                    pdelta = p
                End If
            Case GerdStressType.GPKX1
                If wpload.eploadx1.Length > 0 Then
                    '梁用荷重　g + p1 + kx
                    CalcLoadType(wpload, WeightLoadType.DeadLoad, w, p)
                    CalcLoadType(wpload, WeightLoadType.LiveLoad2, w, p)
                    yy = CalcLoadTypeKX1(wpload, p)
                    wdelta = w
                    pdelta = p
                End If
            Case GerdStressType.GPKY
                If wpload.eploady0.Length > 0 Then
                    '梁用荷重　g + p1 + ky
                    CalcLoadType(wpload, WeightLoadType.DeadLoad, w, p)
                    CalcLoadType(wpload, WeightLoadType.LiveLoad2, w, p)
                    yy = CalcLoadTypeKY(wpload, p)
                    wdelta = w
                    pdelta = p
                End If
            Case GerdStressType.GPKY1
                If wpload.eploady1.Length > 0 Then
                    '梁用荷重　g + p1 + ky
                    CalcLoadType(wpload, WeightLoadType.DeadLoad, w, p)
                    CalcLoadType(wpload, WeightLoadType.LiveLoad2, w, p)
                    yy = CalcLoadTypeKY1(wpload, p)
                    wdelta = w
                    pdelta = p
                End If
            Case GerdStressType.GP7S
                '梁用荷重　g + p + s
                CalcLoadType(wpload, WeightLoadType.DeadLoad, w, p)
                CalcLoadType(wpload, WeightLoadType.LiveLoad1, w, p)
                yy = CalcLoadTypeS(wpload, w, p, 0.7)
                yd = CalcLoadType(wpload, WeightLoadType.DeadLoad, wdelta, pdelta)
                yd = CalcLoadType(wpload, WeightLoadType.LiveLoad2, wdelta, pdelta)
                yd = CalcLoadTypeS(wpload, wdelta, pdelta, 0.7)
            Case GerdStressType.GPS
                '梁用荷重　g + p + s
                CalcLoadType(wpload, WeightLoadType.DeadLoad, w, p)
                CalcLoadType(wpload, WeightLoadType.LiveLoad1, w, p)

                CalcLoadTypeS(wpload, w, p, 1.0)
                CalcLoadType(wpload, WeightLoadType.DeadLoad, wdelta, pdelta)
                CalcLoadType(wpload, WeightLoadType.LiveLoad2, wdelta, pdelta)
                yy = CalcLoadTypeS(wpload, wdelta, pdelta, 1.0)
            Case GerdStressType.GPXS
                If wpload.eploadx0.Length > 0 Then
                    '梁用荷重　g + p + kx + s
                    CalcLoadType(wpload, WeightLoadType.DeadLoad, w, p)
                    CalcLoadType(wpload, WeightLoadType.LiveLoad2, w, p)
                    CalcLoadTypeKX(wpload, p)
                    yy = CalcLoadTypeS(wpload, w, p, 0.35)
                    wdelta = w
                    pdelta = p
                End If
            Case GerdStressType.GPXS1
                If wpload.eploadx1.Length > 0 Then
                    '梁用荷重　g + p + kx + s
                    CalcLoadType(wpload, WeightLoadType.DeadLoad, w, p)
                    CalcLoadType(wpload, WeightLoadType.LiveLoad2, w, p)
                    CalcLoadTypeKX1(wpload, p)
                    yy = CalcLoadTypeS(wpload, w, p, 0.35)
                    wdelta = w
                    pdelta = p
                End If
            Case GerdStressType.GPYS
                If wpload.eploady0.Length > 0 Then
                    '梁用荷重　g + p + ky + s
                    CalcLoadType(wpload, WeightLoadType.DeadLoad, w, p)
                    CalcLoadType(wpload, WeightLoadType.LiveLoad2, w, p)
                    CalcLoadTypeKY(wpload, p)
                    yy = CalcLoadTypeS(wpload, w, p, 0.35)
                    wdelta = w
                    pdelta = p
                End If
            Case GerdStressType.GPYS1
                If wpload.eploady1.Length > 0 Then
                    '梁用荷重　g + p + ky + s
                    CalcLoadType(wpload, WeightLoadType.DeadLoad, w, p)
                    CalcLoadType(wpload, WeightLoadType.LiveLoad2, w, p)
                    CalcLoadTypeKY1(wpload, p)
                    yy = CalcLoadTypeS(wpload, w, p, 0.35)
                    wdelta = w
                    pdelta = p
                End If
        End Select
        Return yy
    End Function
    ''' <summary>
    ''' Appends entries from row load. Distributed entries with unit ≠ 0 become weight1 =
    ''' width1*unit and weight2 = width2*unit, rounded by CInt. Point entries with weight ≠ 0 copy
    ''' the weight with c = 0. Names are the member's loadname plus its number. Returns the combined
    ''' length of both lists. Example: unit 1200 with widths 0.91 and 0.91 gives 1092 at both ends.
    ''' </summary>
    Private Function CalcLoadType(ByVal wpload As LoadData, _
                                  ByVal load As WeightLoadType, _
                                  ByRef w() As GPSKdata, _
                                  ByRef p() As GPSKdata) As Integer
        Dim ic As Integer
        Dim yw As Integer = w.Length
        Dim maxno As Integer = wpload.wload.GetLength(1)
        Dim mem1arr As New ArrayList
        Dim mem2arr As New ArrayList
        Dim wfld As WLoadData
        If maxno > 0 Then
            For c1 As Integer = 0 To maxno - 1
                wfld = wpload.wload(load, c1)
                ic = wfld.unit
                If ic = 0 Then Continue For
                ReDim Preserve w(yw)
                Dim mem As TaoMember = wpload.wload(load, c1).member
                Dim membername As String = g_MemberProp(mem).loadname '  "部材"
                w(yw).loadname = membername & wfld.no.ToString
                w(yw).weight1 = CInt(wfld.width1 * wfld.unit)
                w(yw).weight2 = CInt(wfld.width2 * wfld.unit)
                w(yw).a = wfld.a
                w(yw).b = wfld.b
                w(yw).c = wfld.c
                w(yw).weight = wfld.unit
                yw += 1
            Next
        End If
        Dim yp As Integer = p.Length
        Dim pfld As PLoadData
        maxno = wpload.pload.GetLength(1)
        If maxno > 0 Then
            For c1 As Integer = 0 To wpload.pload.GetLength(1) - 1
                pfld = wpload.pload(load, c1)
                ic = pfld.weight
                If ic = 0 Then Continue For
                ReDim Preserve p(yp)
                Dim mem As TaoMember = pfld.member
                Dim membername As String = g_MemberProp(mem).loadname
                p(yp).loadname = membername & pfld.no.ToString
                p(yp).weight = pfld.weight
                p(yp).a = pfld.a
                p(yp).b = pfld.b
                p(yp).c = 0
                yp += 1
            Next
        End If
        Return w.Length + p.Length
    End Function

    ''' <summary>
    ''' Like CalcLoadType for row S, but each unit or weight is first scaled by ratio and rounded
    ''' with CInt before the widths are applied. Example: unit 1500 at ratio 0.35 gives 525, and
    ''' width 0.91 then gives 478.
    ''' </summary>
    Private Function CalcLoadTypeS(ByVal wpload As LoadData, _
                                ByRef w() As GPSKdata, _
                                ByRef p() As GPSKdata, _
                                ByVal ratio As Single) As Integer
        Dim ic As Integer
        Dim yw As Integer = w.Length
        Dim wfld As WLoadData
        Dim pfld As PLoadData
        If wpload.wload.GetLength(1) > 0 Then
            For c1 As Integer = 0 To wpload.wload.GetLength(1) - 1
                wfld = wpload.wload(GPSKtype.S, c1)
                ic = wfld.unit
                If ic = 0 Then Continue For
                ReDim Preserve w(yw)
                Dim mem As TaoMember = wfld.member
                Dim membername As String = g_MemberProp(mem).loadname  '"部材"
                ic = CInt(ic * ratio)
                w(yw).loadname = membername & wfld.no.ToString
                w(yw).weight1 = CInt(wfld.width1 * ic)
                w(yw).weight2 = CInt(wfld.width2 * ic)
                w(yw).a = wfld.a
                w(yw).b = wfld.b
                w(yw).c = wfld.c
                w(yw).weight = ic
                yw += 1
            Next
        End If
        Dim yp As Integer = p.Length
        If wpload.pload.GetLength(1) > 0 Then
            For c1 As Integer = 0 To wpload.pload.GetLength(1) - 1
                pfld = wpload.pload(GPSKtype.S, c1)
                ic = pfld.weight
                If ic = 0 Then Continue For
                ReDim Preserve p(yp)
                Dim mem As TaoMember = pfld.member
                Dim membername As String = g_MemberProp(mem).loadname  '"部材"
                ic = CInt(ic * ratio)
                p(yp).loadname = membername & pfld.no.ToString
                p(yp).weight = ic
                p(yp).a = pfld.a
                p(yp).b = pfld.b
                p(yp).c = 0
                yp += 1
            Next
        End If
        Return w.Length + p.Length
    End Function

    ''' <summary>
    ''' Appends the first X-direction column forces as point loads named by column number, keeping
    ''' their sign. Returns the point-list length only.
    ''' </summary>
    Private Function CalcLoadTypeKX(ByVal wpload As LoadData, _
                                    ByRef p() As GPSKdata) As Integer
        Dim yp As Integer = p.Length
        If wpload.eploadx0.Length > 0 Then
            Dim eppfld As EPLoadData
            For c1 As Integer = 0 To wpload.eploadx0.Length - 1
                eppfld = wpload.eploadx0(c1)
                Dim ic As Integer = eppfld.weight
                If ic = 0 Then Continue For
                ReDim Preserve p(yp)
                Dim mem As TaoMember = eppfld.member
                Dim membername As String = g_MemberProp(mem).loadname '  "部材"
                p(yp).loadname = membername & eppfld.colmno.ToString
                p(yp).weight = eppfld.weight
                p(yp).a = eppfld.a
                p(yp).b = eppfld.b
                p(yp).c = 0
                yp += 1
            Next
        End If
        Return p.Length
    End Function
    ''' <summary>
    ''' Same as CalcLoadTypeKX for the second X-direction list.
    ''' </summary>
    Private Function CalcLoadTypeKX1(ByVal wpload As LoadData, _
                                ByRef p() As GPSKdata) As Integer
        Dim yp As Integer = p.Length
        If wpload.eploadx1.Length > 0 Then
            Dim eppfld As EPLoadData
            For c1 As Integer = 0 To wpload.eploadx1.Length - 1
                eppfld = wpload.eploadx1(c1)
                Dim ic As Integer = eppfld.weight
                If ic = 0 Then Continue For
                ReDim Preserve p(yp)
                Dim mem As TaoMember = eppfld.member
                Dim membername As String = g_MemberProp(mem).loadname  '"部材"
                p(yp).loadname = membername & eppfld.colmno.ToString
                p(yp).weight = eppfld.weight
                p(yp).a = eppfld.a
                p(yp).b = eppfld.b
                p(yp).c = 0
                yp += 1
            Next
        End If
        Return p.Length
    End Function
    ''' <summary>
    ''' Same as CalcLoadTypeKX for the first Y-direction list.
    ''' </summary>
    Private Function CalcLoadTypeKY(ByVal wpload As LoadData, _
                                    ByRef p() As GPSKdata) As Integer
        Dim yp As Integer = p.Length
        If wpload.eploady0.Length > 0 Then
            Dim eppfld As EPLoadData
            For c1 As Integer = 0 To wpload.eploady0.Length - 1
                eppfld = wpload.eploady0(c1)
                Dim ic As Integer = eppfld.weight
                If ic = 0 Then Continue For
                ReDim Preserve p(yp)
                Dim mem As TaoMember = eppfld.member
                Dim membername As String = g_MemberProp(mem).loadname  '"部材"
                p(yp).loadname = membername & eppfld.colmno.ToString
                p(yp).weight = eppfld.weight
                p(yp).a = eppfld.a
                p(yp).b = eppfld.b
                p(yp).c = 0
                yp += 1
            Next
        End If
        Return p.Length
    End Function
    ''' <summary>
    ''' Same as CalcLoadTypeKX for the second Y-direction list.
    ''' </summary>
    Private Function CalcLoadTypeKY1(ByVal wpload As LoadData, _
                               ByRef p() As GPSKdata) As Integer
        Dim yp As Integer = p.Length
        If wpload.eploady1.Length > 0 Then
            Dim eppfld As EPLoadData
            For c1 As Integer = 0 To wpload.eploady1.Length - 1
                eppfld = wpload.eploady1(c1)
                Dim ic As Integer = eppfld.weight
                If ic = 0 Then Continue For
                ReDim Preserve p(yp)
                Dim mem As TaoMember = eppfld.member
                Dim membername As String = g_MemberProp(mem).loadname  '"部材"
                p(yp).loadname = membername & eppfld.colmno.ToString
                p(yp).weight = eppfld.weight
                p(yp).a = eppfld.a
                p(yp).b = eppfld.b
                p(yp).c = 0
                yp += 1
            Next
        End If
        Return p.Length
    End Function
    ''' <summary>
    ''' v holds the column's vertical forces in G, P1, P2, S order. Each non-zero force becomes a
    ''' point load at a on its own row, numbered by the column.
    ''' </summary>
    Private Sub ColmNSet(ByVal v() As Integer, ByVal clmno As Integer, ByVal a As Single, ByVal b As Single, ByRef gs As GerdSpan)
        Dim pwl As New PLoadData
        pwl.member = TaoMember.HASIRA
        pwl.a = a
        pwl.b = b
        If v(0) <> 0 Then
            pwl.weight = v(0)
            pwl.no = clmno
            pwl.gpsk = GPSKtype.G
            gs.wpload.ploadadd(GPSKtype.G, pwl)
        End If

        If v(1) <> 0 Then
            pwl.weight = v(1)
            pwl.no = clmno
            pwl.gpsk = GPSKtype.P1
            gs.wpload.ploadadd(GPSKtype.P1, pwl)
        End If
        If v(2) <> 0 Then
            pwl.weight = v(2)
            pwl.no = clmno
            pwl.gpsk = GPSKtype.P2
            gs.wpload.ploadadd(GPSKtype.P2, pwl)
        End If
        If v(3) <> 0 Then
            pwl.weight = v(3)
            pwl.no = clmno
            pwl.gpsk = GPSKtype.S
            gs.wpload.ploadadd(GPSKtype.S, pwl)
        End If


    End Sub
    ''' <summary>
    ''' 梁スパン上に載る柱(下階に柱のない柱)の鉛直荷重 G,P1,P2,S を集中荷重として加える
    ''' </summary>
    Private Sub ColmNSet()
        ' Skipped when no structural calculation object exists, since the column forces come from
        ' it.
        If g_appdata.g_clscalc Is Nothing Then Exit Sub
        For kaino As Integer = m_kaisuu To m_minkai Step -1
            ColmSpanLoadSet(kaino, False)
        Next
    End Sub
    ''' <summary>
    ''' 梁スパン上に載る柱の水平荷重時軸力 KX1,KX2,KY1,KY2 を集中荷重として加える
    ''' </summary>
    Private Sub EnPSet()
        ' Also skipped unless CalcPECalc reports that the horizontal column forces are available.
        If g_appdata.g_clscalc Is Nothing Then Exit Sub
        If Not g_appdata.g_clscalc.CalcPECalc Then Exit Sub
        For kaino As Integer = m_kaisuu To m_minkai Step -1
            ColmSpanLoadSet(kaino, True)
        Next
    End Sub
    ''' <summary>
    ''' For each span with listed columns, places each column at a = its distance from pos1 and b =
    ''' span - a, then adds its forces. horizon chooses ColmKXKY or ColmN. Example: span 3.64 with a
    ''' column at 1.82 gives a = b = 1.82. Nothing happens when kaino is beyond g_colm's first
    ''' dimension.
    ''' </summary>
    Private Sub ColmSpanLoadSet(ByVal kaino As Integer, ByVal horizon As Boolean)
        Dim kai As Integer = kaino - m_minkai
        If kaino >= g_colm.GetLength(0) Then Exit Sub
        Dim sparr As ArrayList
        Dim gs As GerdSpan
        Dim pos As PointF
        Dim a, b As Single
        For gindex As Integer = 0 To m_gerdcount - 1
            ' sparr is the girder's own ArrayList, so writing into it updates m_calcdata without
            ' reassigning it.
            sparr = m_calcdata(kai, gindex).spandata
            If sparr Is Nothing Then Continue For
            For si As Integer = 0 To sparr.Count - 1
                gs = CType(sparr(si), GerdSpan)
                If gs.clmno Is Nothing OrElse gs.clmno.Count = 0 Then Continue For
                For Each cn As Integer In gs.clmno
                    pos = g_colm(kaino, cn - 1).Pos
                    a = PointPointLength(gs.pos1, pos)
                    b = gs.span - a
                    If horizon Then
                        EnPSet(g_appdata.g_clscalc.ColmKXKY(kaino, cn - 1), cn, a, b, gs)
                    Else
                        ColmNSet(g_appdata.g_clscalc.ColmN(kaino, cn - 1), cn, a, b, gs)
                    End If
                Next
                ' GerdSpan is a structure, so the changed copy is written back
                sparr(si) = gs
            Next
        Next
    End Sub
    ''' <summary>
    ''' v holds the X1, X2, Y1, Y2 forces. When a direction has only its first value, that value is
    ''' stored as a positive magnitude. When both values exist, each is stored negated. Example: v =
    ''' {500, 0, -300, 400} gives KX1 500, KY1 300 and KY2 -400.
    ''' </summary>
    Private Sub EnPSet(ByVal v() As Integer, ByVal clmno As Integer, ByVal a As Single, ByVal b As Single, ByRef gs As GerdSpan)
        Dim pwl As EPLoadData
        pwl.member = TaoMember.HASIRA
        pwl.a = a
        pwl.b = b
        If v(0) <> 0 Then
            pwl.ltype = LoadType.KX1
            If v(1) = 0 Then
                pwl.weight = Math.Abs(v(0))
            Else
                pwl.weight = -v(0)
            End If
            pwl.colmno = clmno
            gs.wpload.eploadadd(XYHoukou.XHoukou, 0, pwl)
        End If
        If v(1) <> 0 Then
            pwl.ltype = LoadType.KX2
            pwl.weight = -v(1)
            pwl.colmno = clmno
            gs.wpload.eploadadd(XYHoukou.XHoukou, 1, pwl)
        End If

        If v(2) <> 0 Then
            pwl.ltype = LoadType.KY1
            If v(3) = 0 Then
                pwl.weight = Math.Abs(v(2))
            Else
                pwl.weight = -v(2)
            End If
            pwl.colmno = clmno
            gs.wpload.eploadadd(XYHoukou.YHoukou, 0, pwl)
        End If
        If v(3) <> 0 Then
            pwl.ltype = LoadType.KY2
            pwl.weight = -v(3)
            pwl.colmno = clmno
            gs.wpload.eploadadd(XYHoukou.YHoukou, 1, pwl)
        End If

    End Sub
    ''' <summary>
    ''' Runs Init and then CalcKai for every storey from the top. The rows are concatenated with the
    ''' top storey first.
    ''' </summary>
    Public Function Calc() As String()
        Init()
        Dim retarr() As String = {}
        For kaino As Integer = m_kaisuu To m_minkai Step -1
            Dim tmparr() As String = CalcKai(kaino)
            retarr = taoStringArrayMerge(retarr, tmparr)
        Next
        Return retarr
    End Function

    ''' <summary>
    ''' Clears calcd so each girder restarts from its stored d, checks each girder with GerdOneCalc,
    ''' lets CalcKaiReCalc raise the crossing girders, and then builds the rows.
    ''' </summary>
    Public Function CalcKai(ByVal kaino As Integer) As String()
        Dim kai As Integer = kaino - m_minkai
        Dim retarr() As String
        For gindex As Integer = 0 To m_gerdcount - 1
            If g_gerd(kaino, gindex).Pos1.X = 0 Then Exit For
            m_material(kai, gindex).calcd = 0
            GerdOneCalc(kaino, gindex)
        Next
        CalcKaiReCalc(kaino)
        retarr = GetGerdSpanData(kaino)

        Return retarr
    End Function

    ''' <summary>
    ''' Runs after every girder on the storey has its calcd, so each comparison sees final depths,
    ''' except where a later raise changes a girder already passed.
    ''' </summary>
    Private Sub CalcKaiReCalc(ByVal kaino As Integer)
        Dim kai As Integer = kaino - m_minkai
        For gindex As Integer = 0 To m_gerdcount - 1
            If g_gerd(kaino, gindex).Pos1.X = 0 Then Exit Sub

            Dim retarr() As Integer = MaleFemaleHeightCheck(kaino, gindex)
            If retarr.Length > 0 Then
                FemaleHeightRecalc(kai, gindex, retarr)
            End If


        Next

    End Sub

    ''' <summary>
    ''' Each crossing girder whose calcd is more than m_femaleh below this girder's calcd is raised
    ''' to exactly that depth and recalculated. Example: this girder 300, m_femaleh 30, crossing
    ''' girder 240 gives 270. A crossing calcd of 0 is always raised.
    ''' </summary>
    Private Sub FemaleHeightRecalc(ByVal kaiindex As Integer, ByVal gerdindex As Integer, ByVal cross() As Integer)
        Dim gmatm As GerdMaterial = m_material(kaiindex, gerdindex)
        Dim gmatf As GerdMaterial
        For ic As Integer = 0 To cross.Length - 1
            gmatf = m_material(kaiindex, cross(ic))
            If gmatf.calcd < gmatm.calcd - m_femaleh Then
                gmatf.calcd = gmatm.calcd - m_femaleh
                m_material(kaiindex, cross(ic)) = gmatf
                GerdOneCalc(kaiindex + m_minkai, cross(ic))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Recalculates the girder only when its worst bending or shear ratio is above m_checkmaxratio,
    ''' then applies the crossing-depth rule. Deflection ratios are not considered, and the result
    ''' is always an empty string.
    ''' </summary>
    Friend Function CalcKaiRatioReCalc(ByVal kaino As Integer, _
                                       ByVal gindex As Integer) As String
        Dim kai As Integer = kaino - m_minkai
        Dim retstr As String = ""
        Dim maxratio As Single = GerdMaxRatio(kai, gindex)
        If SingleCompare(maxratio, m_checkmaxratio) = 1 Then
            GerdOneCalc(kaino, gindex)
            Dim retarr() As Integer = MaleFemaleHeightCheck(kaino, gindex)
            If retarr.Length > 0 Then
                FemaleHeightRecalc(kai, gindex, retarr)
            End If
        End If
        Return retstr
    End Function
    ''' <summary>
    ''' arr comes in groups of four. The first item of each group is not read, and the rest are
    ''' storey number, 1-based girder and span index. The ratio limit is replaced for the loop and
    ''' restored afterwards, so other calls keep the old limit.
    ''' </summary>
    Friend Function CalcRatioReCalc(ByVal arr As ArrayList, ByVal ratio As Single) As String()
        Dim kaino As Integer
        Dim gindex As Integer
        Dim spanindex As Integer
        Dim retarr() As String = {}
        Dim rcount As Integer = 0
        Dim szratio As Single = m_checkmaxratio
        m_checkmaxratio = ratio
        For i As Integer = 0 To arr.Count - 1 Step 4
            kaino = CInt(arr(i + 1))
            gindex = CInt(arr(i + 2)) - 1
            spanindex = CInt(arr(i + 3))
            GerdOneCalc(kaino, gindex)
            ReDim Preserve retarr(rcount)
            kaino = kaino - m_minkai
            retarr(rcount) = GerdSpanData(kaino, gindex, spanindex)
            rcount += 1
        Next
        m_checkmaxratio = szratio
        Return retarr

    End Function
    ''' <summary>
    ''' Largest spanratio.maxratio over the girder's spans, or 0 when there are no spans.
    ''' </summary>
    Private Function GerdMaxRatio(ByVal kaiindex As Integer, ByVal gerdindex As Integer) As Single
        Dim maxratio As Single = 0
        Dim sparray As ArrayList = m_calcdata(kaiindex, gerdindex).spandata
        For spanindex As Integer = 0 To sparray.Count - 1
            Dim gspan As GerdSpan = CType(sparray(spanindex), GerdSpan)
            If SingleCompare(gspan.spanratio.maxratio, maxratio) = 1 Then
                maxratio = gspan.spanratio.maxratio
            End If
        Next
        Return maxratio
    End Function
    ''' <summary>
    ''' Copies spans and material out, runs GerdOneCalcA by reference and stores both back. Storing
    ''' the material back is needed because GerdMaterial is a value type.
    ''' </summary>
    Public Sub GerdOneCalc(ByVal kaino As Integer, ByVal gerdindex As Integer)

        Dim kai As Integer = kaino - m_minkai
        Dim sparray As ArrayList = m_calcdata(kai, gerdindex).spandata
        Dim gmaterial As GerdMaterial = m_material(kai, gerdindex)

        Dim maxstress As SpanStress
        GerdOneCalcA(sparray, gmaterial)
        m_material(kai, gerdindex) = gmaterial
        m_calcdata(kai, gerdindex).spandata = sparray
    End Sub


    ''' <summary>
    ''' For each span: picks the end condition, clears its ratios, runs every enabled combination
    ''' through SpanCmq (keeping the beam result in bd) and GerdOneCalcC, and tracks the girder's
    ''' worst ratio. If that ratio exceeds m_checkmaxratio and the mode is not PropD,
    ''' MaxRatioMinDSearch reuses bd to try deeper sections without solving the beams again.
    ''' Example: 3 spans and 11 combinations give a 3 × 11 bd.
    ''' </summary>
    Private Sub GerdOneCalcA(ByRef spandata As ArrayList, ByRef gm As GerdMaterial)
        Dim gspan As GerdSpan
        Dim simplecanty As Integer
        Dim loadpara As LoadData
        Dim spann As Integer = spandata.Count - 1
        Dim calctypen As Integer = m_calctype.Length - 1
        Dim bd(spann, calctypen) As clstaocmq.BeamData
        Dim calctype As GerdStressType
        Dim span As Single
        Dim maxstress As SpanStress = Nothing
        Dim hstr As String
        Dim arr As New ArrayList
        For spinde As Integer = 0 To spann
            gspan = CType(spandata(spinde), GerdSpan)

            ' Span in m times 100 gives the centimetre length used by the beam solver.
            span = gspan.span * 100
            loadpara = gspan.wpload
            '左（上）端の支持条件を決定
            If gspan.simplecanty = 1 AndAlso spinde = 0 Then
                simplecanty = 1
            ElseIf gspan.simplecanty = 2 AndAlso spinde = spandata.Count - 1 Then
                simplecanty = 2
            Else
                simplecanty = 0
            End If
            gspan.spanratio = Nothing
            gspan.deltaratio = Nothing
            For calctypeindex As Integer = 0 To calctypen
                calctype = m_calctype(calctypeindex)
                If CalctypeTrue(calctype) Then
                    hstr = SpanCmq(loadpara, calctype, span, simplecanty, bd(spinde, calctypeindex))
                    If hstr <> "" Then
                        GerdOneCalcC(gspan, bd(spinde, calctypeindex), calctype, gm, arr)
                    End If
                End If
            Next
            spandata(spinde) = gspan
            '梁最大応力検定比の比較
            If Not SingleCompare(gspan.spanratio.maxratio, gspan.deltaratio.maxratio) < 0 Then
                If SingleCompare(gspan.spanratio.maxratio, maxstress.maxratio) = 1 Then
                    maxstress = gspan.spanratio
                End If
            Else
                If SingleCompare(gspan.deltaratio.maxratio, maxstress.maxratio) = 1 Then
                    maxstress = gspan.deltaratio
                End If
            End If
        Next
        If m_mindcalc <> CalcMemberD.PropD Then
            If maxstress.maxratio > m_checkmaxratio Then
                MaxRatioMinDSearch(bd, spandata, gm)
            End If
        End If

    End Sub

    ''' <summary>
    ''' When g_snowbd is 0, GP7S, GPS, GPXS and GPYS are refused. When it is 1, every type passes.
    ''' </summary>
    Private Function CalctypeTrue(ByVal calctype As GerdStressType) As Boolean
        Dim retc As Boolean = True
        If g_appdata.g_snowbd = 0 Then
            Select Case calctype
                Case GerdStressType.GP7S, GerdStressType.GPS, GerdStressType.GPXS, GerdStressType.GPYS
                    retc = False
            End Select
        End If
        Return retc
    End Function

    ''' <summary>
    ''' Recalculates one span at its current section and returns its row. The new ratios are stored,
    ''' but the material is not.
    ''' </summary>
    Friend Function GerdSpanCalc(ByVal kaino As Integer, _
                                 ByVal gerdindex As Integer, _
                                 ByVal spanindex As Integer) As String
        Dim kai As Integer = kaino - m_minkai
        Dim sparray As ArrayList = m_calcdata(kai, gerdindex).spandata
        Dim spanno As Integer = sparray.Count - 1
        Dim gmate As GerdMaterial = m_material(kai, gerdindex)
        Dim gspan As GerdSpan = CType(sparray(spanindex), GerdSpan)

        GerdSpanCalc(gspan, spanindex, spanno, gmate)

        sparray(spanindex) = gspan
        m_calcdata(kai, gerdindex).spandata = sparray
        Dim hstr As String = GerdSpanData(kai, gerdindex, spanindex)
        sparray(spanindex) = gspan
        m_calcdata(kai, gerdindex).spandata = sparray
        Return hstr
    End Function

    ''' <summary>
    ''' Unlike GerdOneCalcA, it does not filter combinations with CalctypeTrue and never deepens the
    ''' section.
    ''' </summary>
    Private Sub GerdSpanCalc(ByRef gspan As GerdSpan, ByVal spanindex As Integer, _
                             ByVal spann As Integer, ByRef gm As GerdMaterial)
        Dim span As Single = gspan.span * 100
        Dim loadpara As LoadData = gspan.wpload
        Dim simplecanty As Integer
        '左（上）端の支持条件を決定
        If gspan.simplecanty = 1 AndAlso spanindex = 0 Then
            simplecanty = 1
        ElseIf gspan.simplecanty = 2 AndAlso spanindex = spann Then
            simplecanty = 2
        Else
            simplecanty = 0
        End If
        Dim calctypen As Integer = m_calctype.Length - 1
        Dim cmqbd As New clstaocmq.BeamData
        Dim calctype As GerdStressType
        Dim hstr As String
        Dim arr As New ArrayList
        gspan.spanratio = Nothing
        gspan.deltaratio = Nothing
        For calctypeindex As Integer = 0 To calctypen
            calctype = m_calctype(calctypeindex)
            hstr = SpanCmq(loadpara, calctype, span, simplecanty, cmqbd)
            If hstr <> "" Then
                GerdOneCalcC(gspan, cmqbd, calctype, gm, arr)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Tries each m_gerdh depth above calcd in ascending order: sets calcd, rechecks every span and
    ''' combination from the cached bd, and leaves that depth early once any ratio exceeds
    ''' m_checkmaxratio. It stops at the first depth whose worst ratio is within the limit. If none
    ''' passes, calcd ends at the deepest entry. Example: calcd 240, then 270 fails and 300 passes,
    ''' so calcd becomes 300.
    ''' </summary>
    Private Sub MaxRatioMinDSearch(ByVal bd(,) As clstaocmq.BeamData, _
                                   ByRef spandata As ArrayList, _
                                   ByRef gm As GerdMaterial)


        Dim calctypen As Integer = m_calctype.Length - 1
        Dim gspan As GerdSpan
        Dim spann As Integer = spandata.Count - 1
        Dim calctype As GerdStressType
        Dim arr As New ArrayList
        Dim ngratio As Single = 0.0
        Dim spanrmax As SpanStress
        If gm.calcb = 0 Then gm.calcb = gm.b
        If gm.calcd = 0 Then gm.calcd = gm.d
        For calcindex As Integer = 0 To m_gerdh.Length - 1


            ' Only deeper values are tried, so a section that is already deeper than every entry
            ' stays as it is.
            If m_gerdh(calcindex) > gm.calcd Then
                gm.calcd = m_gerdh(calcindex)
                spanrmax = Nothing
                '全スパンの計算
                For spindex As Integer = 0 To spann
                    ngratio = 0.0
                    gspan = CType(spandata(spindex), GerdSpan)

                    gspan.spanratio = Nothing
                    gspan.deltaratio = Nothing
                    '全応力種別の計算
                    For calctypeindex As Integer = 0 To calctypen
                        calctype = m_calctype(calctypeindex)
                        ' Only bd entries with a positive span are reused. Entries for skipped or
                        ' unloaded combinations were never solved.
                        If bd(spindex, calctypeindex).span > 0 Then
                            GerdOneCalcC(gspan, bd(spindex, calctypeindex), calctype, gm, arr)
                            spandata(spindex) = gspan

                            'スパン最大応力検定比の比較

                            If Not SingleCompare(gspan.spanratio.maxratio, gspan.deltaratio.maxratio) < 0 Then
                                If SingleCompare(gspan.spanratio.maxratio, spanrmax.maxratio) = 1 Then
                                    spanrmax = gspan.spanratio
                                End If
                            Else
                                If SingleCompare(gspan.deltaratio.maxratio, spanrmax.maxratio) = 1 Then
                                    spanrmax = gspan.deltaratio
                                End If
                            End If
                            ngratio = spanrmax.maxratio
                            If SingleCompare(ngratio, m_checkmaxratio) = 1 Then
                                ' 10 marks the depth as failed, breaks out of both loops and makes
                                ' the test below fail.
                                ngratio = 10
                                Exit For
                            End If
                        End If

                    Next
                    If ngratio = 10 Then
                        Exit For
                    End If
                Next
                If SingleCompare(ngratio, m_checkmaxratio) <= 0 Then
                    Exit For
                End If

            End If
        Next

    End Sub
    ''' <summary>
    ''' Builds the printable calculation for one span: GerdName, then material and load list, then
    ''' one block per combination. The first two are joined by ChrW(1), and each block of "●title",
    ''' merged loads and GerdOneCalcC text ends with ChrW(2). RegDataPrintOut splits on these
    ''' markers. Deflection here comes from the strength loads, because this SpanCmq overload solves
    ''' only once. Returns empty when no combination has loads.
    ''' </summary>
    Friend Function GerdOneCalcB(ByVal kaino As Integer, _
                                 ByVal gerdindex As Integer, _
                                 ByVal spanindex As Integer) As String
        Dim kai As Integer = kaino - m_minkai
        Dim sparray As ArrayList = m_calcdata(kai, gerdindex).spandata
        Dim gmate As GerdMaterial = m_material(kai, gerdindex)
        Dim gspan As GerdSpan = CType(sparray(spanindex), GerdSpan)
        Dim loadpara As LoadData = gspan.wpload
        Dim calctype As GerdStressType
        Dim calctypen As Integer = m_calctype.Length - 1
        Dim span As Single = gspan.span * 100
        Dim hstr As String = ""
        Dim simplecant As Integer

        '左（上）端の支持条件を決定
        If gspan.simplecanty = 1 AndAlso spanindex = 0 Then
            simplecant = 1
        ElseIf gspan.simplecanty = 2 AndAlso spanindex = sparray.Count - 1 Then
            simplecant = 2
        Else
            simplecant = 0
        End If
        Dim wload() As GPSKdata = {}
        Dim pload() As GPSKdata = {}
        Dim wdeltaload() As GPSKdata = {}
        Dim pdeltaload() As GPSKdata = {}
        Dim typetitle As String
        Dim wstring As String
        Dim arr As New ArrayList
        gspan.spanratio = Nothing
        gspan.deltaratio = Nothing
        '全応力種別の計算
        For calci As Integer = 0 To calctypen
            calctype = m_calctype(calci)
            If CalctypeTrue(calctype) Then
                If CalcLoadTypeData(loadpara, calctype, wload, pload, wdeltaload, pdeltaload) > 0 Then
                    wstring = LoadCollect(wload, pload, gspan.span)
                    Dim bd As clstaocmq.BeamData = SpanCmq(calctype, span, simplecant, wload, pload)
                    typetitle = GerdStressName(calctype)
                    Dim onestr As String = "●" & typetitle & vbCrLf
                    onestr += wstring & vbCrLf
                    onestr += GerdOneCalcC(gspan, bd, calctype, gmate, arr)
                    hstr += onestr & vbCrLf & ChrW(2)
                End If
            End If
        Next
        ' GerdMaterialData prints the shared section constants, which are valid here because
        ' GerdOneCalcC has just refreshed them for this girder.
        If hstr <> "" Then
            wstring = GerdLoadData(kaino, gerdindex, spanindex)
            Dim str1 As String = GerdName(kaino, gerdindex, gspan)
            Dim str2 As String = GerdMaterialData(kai, gerdindex, gspan)
            Dim str As String = str1 & ChrW(1)
            str += str2 & vbCrLf & wstring
            str += ChrW(1) & hstr
            Return str
        Else
            Return hstr
        End If

    End Function

    ''' <summary>
    ''' Checks one span under one combination. It sets the calcd/calcb defaults, refreshes section
    ''' constants and allowables via MaterialChange, works out the Z factor, then runs bending,
    ''' shear and deflection checks. spanratio and deltaratio are updated when worse. arr receives:
    ''' depth, Mmax/1000, left shear twice, right shear, bending ratio, both shear ratios, δ, and
    ''' "1/n" or "---" at 1000 and above. Returns the explanation text.
    ''' </summary>
    Private Function GerdOneCalcC(ByRef gspan As GerdSpan, _
                                  ByVal bd As clstaocmq.BeamData, _
                                   ByVal calctype As GerdStressType, _
                                   ByRef gm As GerdMaterial, _
                                   ByRef arr As ArrayList) As String

        Dim strarr As New ArrayList
        Dim fbsize As Integer
        ' MinRatio has no case, so calcd and calcb stay as given. PropD sets calcb only when calcd
        ' is also 0.
        Select Case m_mindcalc
            Case CalcMemberD.MinD
                If gm.calcb = 0 Then gm.calcb = gm.b
                If gm.calcd = 0 Then gm.calcd = gm.d
            Case CalcMemberD.PropD
                If gm.calcd = 0 Then
                    gm.calcd = gm.d
                    gm.calcb = gm.b
                End If
        End Select
        MaterialChange(gm)
        fbsize = gm.calcd
        strarr.Add(fbsize.ToString)
        ' The Z factor uses the calculated depth, so a deepened section can move the joist loss in
        ' or out of effect at 150.
        Dim zmod As Single = ZlossCalc(gspan, fbsize)
        Dim hstr As String
        '検定比の区別・決定
        Dim ratio As String = ""
        ' A copy of spanratio collects bending and shear and is written back at the end, so these
        ' two checks compete with each other and with earlier combinations.
        Dim spanratiowork As SpanStress = gspan.spanratio
        Dim ratio1 As Single
        Dim ratio2 As Single
        Dim ranny As Integer = bd.ShearCurve().Length - 1
        Dim fstype As Integer = StressTypeIndex(calctype)
        Dim temp As Single
        temp = bd.beamstress.momentmax
        ' Moment divided by 1000 for the summary. Example: 245000 gives 245.0.
        temp = temp / 1000
        strarr.Add(temp.ToString("0.0"))
        Dim fb As Integer = StressTypeIndex(calctype)
        Dim bendratio As Single
        hstr = MomentRatio(bd, calctype, fb, zmod, spanratiowork, bendratio)

        ratio += hstr & vbCrLf
        Dim tao1 As Single
        Dim tao2 As Single
        hstr = ShearRatio(gspan, bd, calctype, fb, spanratiowork, tao1, tao2)
        If hstr <> "" Then
            ratio += hstr & vbCrLf
        End If
        ratio1 = Math.Abs(bd.beamstress.ra)
        ' When the end value of the shear curve differs from the reaction, the curve value is
        ' used.
        temp = Math.Abs(CInt(bd.ShearCurve()(0).Y))
        If ratio1 <> temp Then ratio1 = temp

        strarr.Add(ratio1.ToString("0"))
        ratio2 = bd.beamstress.rb
        temp = Math.Abs(CInt(bd.ShearCurve()(ranny).Y))
        If ratio2 <> temp Then ratio2 = temp
        ' ratio1 is added a second time, so arr carries the left shear at indexes 2 and 3.
        ' GerdRatioJikuOut removes index 2.
        strarr.Add(ratio1.ToString("0"))
        strarr.Add(ratio2.ToString("0"))
        strarr.Add(bendratio.ToString("0.00"))
        strarr.Add(tao1.ToString("0.00"))
        strarr.Add(tao2.ToString("0.00"))

        Dim ilossmod As Single = IlossCalc(gspan, fbsize)
        Dim geidelta As Single
        Dim spanratio As Integer
        hstr = DeltaRatio(bd, calctype, ilossmod, gspan, geidelta, spanratio)
        ratio += hstr & vbCrLf
        strarr.Add(geidelta.ToString("0.00"))
        If spanratio < 1000 Then
            strarr.Add("1/" & spanratio.ToString("0"))
        Else
            strarr.Add("---")
        End If
        arr = strarr
        gspan.spanratio = spanratiowork

        Return ratio
    End Function


    ''' <summary>
    ''' Position of calctype in m_calctype, used to pick allowables. An absent type returns 0 and so
    ''' uses the first combination's values.
    ''' </summary>
    Private Function StressTypeIndex(ByVal calctype As GerdStressType) As Integer
        Dim ix As Integer
        For ic As Integer = 0 To m_calctype.Length - 1
            If m_calctype(ic) = calctype Then
                ix = ic
                Exit For
            End If
        Next
        Return ix
    End Function

    ''' <summary>
    ''' σb ratio = |Mmax| rounded / (Z × Z factor × lamination factor × fb), rounded to two
    ''' decimals, with OK at 1.0 or below. Example: M 145800, Z 1458, factor 0.75, lamination 1, fb
    ''' 200: 145800 / 218700 = 0.67. The position printed is shearzeropos.
    ''' </summary>
    Private Function MomentRatio(ByVal bd As clstaocmq.BeamData, _
                                 ByVal calctype As GerdStressType, _
                                 ByVal fbindex As Integer, _
                                 ByVal zloss As Single, _
                                 ByRef spanratio As SpanStress, _
                                 ByRef stressratio As Single) As String
        Dim moment As Single = Math.Abs(bd.beamstress.momentmax)
        moment = To45Adust(moment, 0)
        Dim kaishibuSigmab As Single
        Dim fb As Single = m_fb(fbindex)
        kaishibuSigmab = moment / (m_gerdz * zloss * m_lamifactor * fb)
        Dim ratio As String = "曲げモーメント"
        Dim maxpos As Single = bd.beamstress.shearzeropos 'maxpositon
        ratio += "　　最大位置 x = " & maxpos.ToString("0.0") & " cm" & vbCrLf
        ratio += "σb = " & moment.ToString("0") & " / ( " & m_gerdz.ToString("0") & " * " & zloss.ToString("0.00") & " * "
        If m_lamifactor <> 1 Then
            ratio += m_lamifactor.ToString("0.00") & " * "
        End If
        kaishibuSigmab = To45Adust(kaishibuSigmab, 2)
        ratio += fb.ToString("0") & " ) = " & kaishibuSigmab.ToString("0.00")
        If kaishibuSigmab <= 1.0 Then
            ratio += " <= 1.0 OK"
        Else
            ratio += " > 1.0 NG"
        End If
        ' Only a strictly larger ratio replaces the record, so on a tie the earlier check or
        ' combination stays.
        If SingleCompare(kaishibuSigmab, spanratio.maxratio) = 1 Then
            spanratio.maxstress = StressType.Moment 'maxstresstype
            spanratio.stress = moment 'maxstressxikicm
            spanratio.maxratio = kaishibuSigmab 'maxratio
            spanratio.maxcalctype = calctype
        End If
        stressratio = kaishibuSigmab
        Return ratio
    End Function

    ''' <summary>
    ''' Passes the beam's maximum deflection term and its position on to the detailed overload.
    ''' </summary>
    Private Function DeltaRatio(ByVal bd As clstaocmq.BeamData, _
                                ByVal calctype As GerdStressType, _
                                ByVal iloss As Single, _
                                ByRef gspan As GerdSpan, _
                                ByRef delta As Single, _
                                ByRef spanratio As Integer) As String
        Dim eidelta As Single = bd.beamstress.deltamax
        Dim maxpos As Single = bd.beamstress.sitazeropos
        Dim retstr As String = DeltaRatio(eidelta, calctype, maxpos, delta, gspan, spanratio)
        Return retstr
    End Function

    ''' <summary>
    ''' End shears come from the reactions, replaced by the shear-curve end values when they differ.
    ''' The effective areas ae1 and ae2 follow the span's female code and m_gerdend: m_gerda is the
    ''' full section, m_aria comes from AriAe and m_hozosasi from HozosasiAe. Each end gets τ = 1.5
    ''' × Q / (Ae × fs), rounded to two decimals, and the larger updates spanratio. Example: Q 6000,
    ''' Ae 60, fs 200 give 9000 / 12000 = 0.75.
    ''' </summary>
    Private Function ShearRatio(ByRef gspan As GerdSpan, ByVal bd As clstaocmq.BeamData, ByVal calctype As GerdStressType, _
                                ByVal fsindex As Integer, ByRef spanratio As SpanStress, _
                                ByRef ratio1 As Single, ByRef ratio2 As Single) As String
        Dim female As Integer = gspan.female
        Dim shear1 As Integer = CInt(bd.beamstress.ra)
        Dim shear2 As Integer = CInt(bd.beamstress.rb)
        shear1 = Math.Abs(shear1)
        shear2 = Math.Abs(shear2)
        Dim ratioLarge As Integer = bd.ShearCurve().Length - 1
        Dim shear1a As Integer = CInt(bd.ShearCurve()(0).Y)
        Dim shear2a As Integer = CInt(bd.ShearCurve()(ratioLarge).Y)
        shear1a = Math.Abs(shear1a)
        shear2a = Math.Abs(shear2a)
        If shear1 <> shear1a OrElse shear2 <> shear2a Then
            shear1 = shear1a
            shear2 = shear2a

        End If
        Dim ae1 As Single
        Dim ae2 As Single
        Dim ratio As String = ""
        Dim sullist As String = ""
        ' Codes 3, 4, 5, 7, 9, 13 and 15 also depend on m_gerdend. On the ends it affects, 0 gives
        ' the dovetail area and any other value the full section.
        Select Case female
            Case 0 'ae0
                ae1 = m_gerda
                ae2 = ae1
                ratio += "金物接合"
                sullist += "金物接合"
            Case 1 'ae01
                ae1 = m_aria
                ae2 = ae1
                ratio += "せん断力(左端蟻)  Ae = " & ae1.ToString("0.00") & " cm2"
                sullist += "せん断力(右端蟻)  Ae = " & ae2.ToString("0.00") & " cm2"
            Case 2 'ae02
                ae1 = m_gerda
                ae2 = ae1
                ratio += "せん断力(左端連続)  Ae = " & ae1.ToString("0.00") & " cm2"
                sullist += "せん断力(右端連続)  Ae = " & ae2.ToString("0.00") & " cm2"
            Case 3 'ae03
                If m_gerdend = 0 Then
                    ae1 = m_aria
                    ae2 = ae1
                    ratio += "せん断力(左端蟻)  Ae = " & ae1.ToString("0.00") & " cm2"
                    sullist += "せん断力(右端蟻)  Ae = " & ae2.ToString("0.00") & " cm2"
                Else
                    ae1 = m_gerda
                    ae2 = ae1
                    ratio += "せん断力(左端連続)  Ae = " & ae1.ToString("0.00") & " cm2"
                    sullist += "せん断力(右端連続)  Ae = " & ae2.ToString("0.00") & " cm2"
                End If

            Case 4 'ae04
                If m_gerdend = 0 Then
                    ae1 = m_aria
                    ae2 = m_hozosasi
                    ratio += "せん断力(左端蟻)  Ae = " & ae1.ToString("0.00") & " cm2"
                    sullist += "せん断力(右端ほぞ差し)  Ae = " & ae2.ToString("0.00") & " cm2"
                Else
                    ae1 = m_gerda
                    ae2 = m_hozosasi
                    ratio += "せん断力(左端連続)  Ae = " & ae1.ToString("0.00") & " cm2"
                    sullist += "せん断力(右端ほぞ差し)  Ae = " & ae2.ToString("0.00") & " cm2"
                End If
            Case 5 'ae05
                ae1 = m_hozosasi
                ratio += "せん断力(左端ほぞ差し)  Ae = " & ae1.ToString("0.00") & " cm2"
                If m_gerdend = 0 Then
                    ae2 = m_aria
                    sullist += "せん断力(右端蟻)  Ae = " & ae2.ToString("0.00") & " cm2"
                Else
                    ae2 = m_gerda
                    sullist += "せん断力(右端連続)  Ae = " & ae2.ToString("0.00") & " cm2"
                End If
            Case 6 'ae06
                ae1 = m_hozosasi
                ae2 = ae1
                ratio += "せん断力(左端ほぞ差し)  Ae = " & ae1.ToString("0.00") & " cm2"
                sullist += "せん断力(右端ほぞ差し)  Ae = " & ae2.ToString("0.00") & " cm2"
            Case 7 'ae07
                ae1 = m_gerda
                ratio += "せん断力(左端連続)  Ae = " & ae1.ToString("0.00") & " cm2"
                If m_gerdend = 0 Then
                    ae2 = m_aria
                    sullist += "せん断力(右端蟻)  Ae = " & ae2.ToString("0.00") & " cm2"
                Else
                    ae2 = m_gerda
                    sullist += "せん断力(右端連続)  Ae = " & ae2.ToString("0.00") & " cm2"
                End If

            Case 8 'ae08
                ae1 = m_gerda
                ratio += "せん断力(左端連続)  Ae = " & ae1.ToString("0.00") & " cm2"
                ae2 = m_hozosasi
                sullist += "せん断力(右端ほぞ差し)  Ae = " & ae2.ToString("0.00") & " cm2"
            Case 9
                If m_gerdend = 0 Then
                    ae1 = m_aria
                    ratio += "せん断力(左端蟻)  Ae = " & ae1.ToString("0.00") & " cm2"
                    ae2 = m_gerda
                    sullist += "せん断力(右端連続)  Ae = " & ae2.ToString("0.00") & " cm2"
                Else
                    ae1 = m_gerda
                    ratio += "せん断力(左端連続)  Ae = " & ae1.ToString("0.00") & " cm2"
                    ae2 = m_gerda
                    sullist += "せん断力(右端連続)  Ae = " & ae2.ToString("0.00") & " cm2"
                End If
            Case 10
                ae1 = m_hozosasi
                ratio += "せん断力(左端ほぞ差し)  Ae = " & ae1.ToString("0.00") & " cm2"
                ae2 = m_gerda
                sullist += "せん断力(右端連続)  Ae = " & ae2.ToString("0.00") & " cm2"
            Case 11
                ae1 = m_gerda
                ae2 = ae1
                ratio += "せん断力(左端片持)  Ae = " & ae1.ToString("0.00") & " cm2"
                sullist += "せん断力(右端連続)  Ae = " & ae2.ToString("0.00") & " cm2"
            Case 12
                ae1 = m_gerda
                ae2 = ae1
                ratio += "せん断力(左端連続)  Ae = " & ae1.ToString("0.00") & " cm2"
                sullist += "せん断力(右端片持)  Ae = " & ae2.ToString("0.00") & " cm2"
            Case 13
                If m_gerdend = 0 Then
                    ae1 = m_aria
                    ae2 = ae1
                    ratio += "せん断力(左端蟻)  Ae = " & ae1.ToString("0.00") & " cm2"
                    sullist += "せん断力(右端蟻)  Ae = " & ae2.ToString("0.00") & " cm2"
                Else
                    ae1 = m_gerda
                    ae2 = m_aria
                    ratio += "せん断力(左端連続)  Ae = " & ae1.ToString("0.00") & " cm2"
                    sullist += "せん断力(右端蟻)  Ae = " & ae2.ToString("0.00") & " cm2"
                End If
            Case 14
                ae1 = m_hozosasi
                ae2 = m_aria
                ratio += "せん断力(左端ほぞ差し)  Ae = " & ae1.ToString("0.00") & " cm2"
                sullist += "せん断力(右端蟻)  Ae = " & ae2.ToString("0.00") & " cm2"
            Case 15
                If m_gerdend = 0 Then
                    ae1 = m_aria
                    ae2 = ae1
                    ratio += "せん断力(左端蟻)  Ae = " & ae1.ToString("0.00") & " cm2"
                    sullist += "せん断力(右端蟻)  Ae = " & ae2.ToString("0.00") & " cm2"
                Else
                    ae1 = m_aria
                    ae2 = m_gerda
                    ratio += "せん断力(左端蟻)  Ae = " & ae1.ToString("0.00") & " cm2"
                    sullist += "せん断力(右端連続)  Ae = " & ae2.ToString("0.00") & " cm2"
                End If
            Case 16
                ae1 = m_aria
                ae2 = m_hozosasi
                ratio += "せん断力(左端蟻)  Ae = " & ae1.ToString("0.00") & " cm2"
                sullist += "せん断力(右端ほぞ差し)  Ae = " & ae2.ToString("0.00") & " cm2"
        End Select
        ratio += vbCrLf
        Dim maxshear As Integer
        ' The 1.5 factor is applied to the end shear before dividing by area and allowable stress.
        Dim Tao1 As Single = shear1 * 1.5F / ae1 / m_fs(fsindex)
        Tao1 = To45Adust(Tao1, 2)
        ratio += "τ = " & shear1.ToString & " * 1.5 "
        ratio += " / ( " & ae1.ToString("0.00") & " * " & m_fs(fsindex).ToString("0") & " ) = " & Tao1.ToString("0.00")
        If Tao1 <= 1.0 Then
            ratio += " <= 1.0 OK"
        Else
            ratio += " > 1.0 NG"
        End If
        ratio1 = Tao1
        sullist += vbCrLf
        Dim Tao2 As Single = shear2 * 1.5F / ae2 / m_fs(fsindex)
        Tao2 = To45Adust(Tao2, 2)
        sullist += "τ = " & shear2.ToString & " * 1.5 "
        sullist += " / ( " & ae2.ToString("0.00") & " * " & m_fs(fsindex).ToString("0") & " ) = " & Tao2.ToString("0.00")
        If Tao2 <= 1.0 Then
            sullist += " <= 1.0 OK"
        Else
            sullist += " > 1.0 NG"
        End If
        ratio2 = Tao2
        Dim tao As Single = Math.Max(Tao1, Tao2)
        If SingleCompare(tao, spanratio.maxratio) = 1 Then
            spanratio.maxstress = StressType.Shear 'maxstresstype
            spanratio.stress = maxshear 'maxstressxikicm
            spanratio.maxratio = tao 'maxratio
            spanratio.maxcalctype = calctype
        End If
        Return ratio & vbCrLf & sullist
    End Function

    Private Function DeltaRatio(ByVal eidelta As Single, _
                                ByVal calctype As GerdStressType, _
                                ByVal maxpos As Single, _
                                ByRef delta As Single, _
                                ByRef gspan As GerdSpan, _
                                ByRef deltaperspan As Integer) As String
        Dim eidelta1 As Single = 2.0
        Select Case calctype
            Case GerdStressType.GP7S, GerdStressType.GPS, GerdStressType.GPXS, _
                 GerdStressType.GPYS
                eidelta1 = 1.0
        End Select
        Dim ilossmod As Single = IlossCalc(gspan, m_gerdd)
        Dim ratio As String = "たわみ"
        ratio += "　　最大位置 x = " & maxpos.ToString("0.0") & " cm" & vbCrLf
        ratio += "δ = " & eidelta.ToString("0")
        If eidelta1 > 1.0 Then
            ratio += " * " & eidelta1.ToString("0.0")
        End If
        ratio += " / ( " & m_gerdii.ToString("0.00") & " * " & ilossmod.ToString("0.0") & " * " & m_young.ToString & " ) = "
        delta = eidelta * eidelta1 / (m_gerdii * ilossmod * m_young)
        delta = To45Adust(delta, 2)
        Dim spanmm As Single = gspan.span * 100
        Dim ratiolimit As Integer = TawamiRatioLimit(calctype)
        Dim deltaspan As Integer
        Dim tratio As Single
        If delta <> 0 Then
            deltaspan = CInt(spanmm / delta)
            deltaperspan = deltaspan
            ratio += delta.ToString("0.00") & " cm" & "   1 / " & deltaperspan
            tratio = TawamiRatio(calctype, spanmm, delta)
            If tratio <= 1.0 Then
                ratio += " <= 1/" & ratiolimit.ToString & " OK"
            Else
                ratio += " > 1/" & ratiolimit.ToString & " NG"
            End If
        Else
            ' If two-decimal rounding gives 0, δ is worked out again at four decimals and always
            ' reported OK. If it is still 0, "----" is printed and the ratio stays 0.
            delta = eidelta * eidelta1 / m_gerdii / ilossmod / m_young
            delta = To45Adust(delta, 4)
            If delta > 0 Then
                deltaspan = CInt(spanmm / delta)
                deltaperspan = deltaspan
                ratio += delta.ToString("0.0000") & " cm" & "   1 / " & deltaperspan
                tratio = TawamiRatio(calctype, spanmm, delta)
                ratio += " <= 1/" & ratiolimit.ToString & " OK"
            Else
                ratio += delta.ToString("----")
            End If
        End If

        ' Only a strictly larger ratio replaces the record. The value, 1/n, EIδ and combination
        ' are replaced together.
        If SingleCompare(tratio, gspan.deltaratio.maxratio) = 1 Then
            gspan.deltaratio.maxstress = StressType.Delta 'maxstresstype
            gspan.deltaratio.stress = eidelta 'maxstressxikicm
            gspan.deltaratio.maxratio = tratio 'maxratio
            gspan.deltaratio.maxcalctype = calctype
            gspan.deltaratio.delta = delta
            gspan.deltaratio.deltaspan = deltaspan
            gspan.deltaratio.deltaei = eidelta
            gspan.deltaratio.deltacalctype = calctype
        End If
        Return ratio
    End Function

    ''' <summary>
    ''' δ divided by the allowed deflection span/limit. Example: span 364, limit 300, δ 1.13: 1.13 /
    ''' 1.2133 = 0.93.
    ''' </summary>
    Private Function TawamiRatio(ByVal calctype As GerdStressType, _
                             ByVal span As Single, ByVal delta As Single) As Single
        Dim ratiolimit As Single = TawamiRatioLimit(calctype)
        Dim k As Single = span / ratiolimit
        Dim s As Single = delta / k
        Return s
    End Function

    ''' <summary>
    ''' Solves once with the given lists and is used where deflection does not need separate loads.
    ''' </summary>
    Private Function SpanCmq(ByVal calctype As GerdStressType, _
                       ByVal span As Single, ByVal canty As Integer, _
                       ByVal w() As GPSKdata, ByVal p() As GPSKdata) As clstaocmq.BeamData
        Dim cmqbd As clstaocmq.BeamData = SpanStressCalc(calctype, span, w, p, canty)
        Return cmqbd
    End Function

    ''' <summary>
    ''' Builds the combination's load lists, solves the strength loads under the combination title
    ''' and the deflection loads on their own, then copies sitaa, sitab, sitazeropos and deltamax
    ''' from the deflection result into the strength result. span is in cm, so LoadCollect gets
    ''' span/100 in m. Returns the load text, with a たわみ用 section when deflection loads exist, or
    ''' empty when there are no loads.
    ''' </summary>
    Private Function SpanCmq(ByVal wpload As LoadData, _
                             ByVal calctype As GerdStressType, _
                             ByVal span As Single, _
                             ByVal canty As Integer, _
                             ByRef cmqbd As clstaocmq.BeamData) As String
        Dim wload() As GPSKdata = {}
        Dim pload() As GPSKdata = {}
        Dim wdeltaload() As GPSKdata = {}
        Dim pdeltaload() As GPSKdata = {}
        If CalcLoadTypeData(wpload, calctype, wload, pload, wdeltaload, pdeltaload) > 0 Then
            Dim wstring As String = LoadCollect(wload, pload, span / 100)
            Dim bd As clstaocmq.BeamData = SpanStressCalc(calctype, span, wload, pload, canty)
            Dim dstring As String = LoadCollect(wdeltaload, pdeltaload, span / 100)
            Dim bdd As clstaocmq.BeamData = SpanStressCalc(span, wdeltaload, pdeltaload, canty)
            bd.beamstress.sitaa = bdd.beamstress.sitaa
            bd.beamstress.sitab = bdd.beamstress.sitab
            bd.beamstress.sitazeropos = bdd.beamstress.sitazeropos
            bd.beamstress.deltamax = bdd.beamstress.deltamax
            cmqbd = bd
            If dstring <> "" Then
                wstring += "たわみ用" & vbCrLf & dstring
            End If
            Return wstring
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Untitled solve used for the deflection loads. canty 0 gives a simple beam and 1 or 2 a
    ''' cantilever at that end. Any other value returns an empty BeamData.
    ''' </summary>
    Private Function SpanStressCalc(ByVal span As Single, _
                                    ByVal w() As GPSKdata, _
                                    ByVal p() As GPSKdata, _
                                    ByVal canty As Integer) As clstaocmq.BeamData

        Dim dw() As clstaocmq.DistributedLoadPara = CombertWload(w)
        Dim dp() As clstaocmq.PointLoadPara = CombertPload(p)

        Dim beamstressdata As New clstaocmq.BeamData
        Select Case canty
            Case 0
                beamstressdata = clscmq.SimpleBeamCalc(span, dw, dp)
            Case 1
                beamstressdata = clscmq.CantyBeamCalc(span, dw, dp, 1)
            Case 2
                beamstressdata = clscmq.CantyBeamCalc(span, dw, dp, 2)
        End Select
        Return beamstressdata
    End Function
    ''' <summary>
    ''' Titled solve for strength. The cantilever cases pass 5 and 4 to CantyBeamCalc instead of 1
    ''' and 2.
    ''' </summary>
    Private Function SpanStressCalc(ByVal calctype As GerdStressType, _
                                  ByVal span As Single, _
                                  ByVal w() As GPSKdata, _
                                  ByVal p() As GPSKdata, _
                                  ByVal canty As Integer) As clstaocmq.BeamData

        Dim dw() As clstaocmq.DistributedLoadPara = CombertWload(w)
        Dim dp() As clstaocmq.PointLoadPara = CombertPload(p)
        Dim title As String = GerdStressName(calctype)
        Dim beamstressdata As New clstaocmq.BeamData
        Select Case canty
            Case 0
                beamstressdata = clscmq.SimpleBeamCalc(title, span, dw, dp)
            Case 1
                beamstressdata = clscmq.CantyBeamCalc(title, span, dw, dp, 5)
            Case 2
                beamstressdata = clscmq.CantyBeamCalc(title, span, dw, dp, 4)
        End Select
        Return beamstressdata
    End Function




    ''' <summary>
    ''' Denominator of the allowed deflection for each combination, taken from the settings. It
    ''' falls back to 300 only when calctype matches no case.
    ''' </summary>
    Private Function TawamiRatioLimit(ByVal calctype As GerdStressType) As Integer
        Dim elimit As Integer = 300
        Select Case calctype
            Case GerdStressType.GP 'caltype=GP          
                elimit = g_appdata.g_delta_GL
            Case GerdStressType.GP7S 'caltype=GP7S     
                elimit = g_appdata.g_delta_07S
            Case GerdStressType.GPKX, GerdStressType.GPKX1, _
                 GerdStressType.GPKY, GerdStressType.GPKY1 'caltype=GPKX(1)(Y1)
                elimit = g_appdata.g_delta_GPK
            Case GerdStressType.GPS 'caltype=GPS
                elimit = g_appdata.g_delta_GPS
            Case GerdStressType.GPXS, GerdStressType.GPXS1, _
                 GerdStressType.GPYS, GerdStressType.GPYS1 'caltype=GPXS(1)(Y1)
                elimit = g_appdata.g_delta_35S
        End Select
        Return elimit
    End Function



    ''' <summary>
    ''' Index is d \ 30 - 3, clamped to the last entry. Example: d 150 gives 5 - 3 = 2, d 270 gives
    ''' index 6, and d 450 gives 12, clamped to 10. Depths below 120 use entry 0.
    ''' </summary>
    Private Function AriAe(ByVal d As Integer) As Single

        If d < 120 Then Return AriQae(0)
        Dim k As Integer = d \ 30
        k = k - 3
        If k >= AriQae.Length Then k = AriQae.Length - 1
        Return AriQae(k)
    End Function

    ''' <summary>
    ''' Same depth-to-index rule as AriAe, over HozosasiQae.
    ''' </summary>
    Private Function HozosasiAe(ByVal d As Integer) As Single
        If d < 120 Then Return HozosasiQae(0)
        Dim k As Integer = d \ 30
        k = k - 3
        If k >= HozosasiQae.Length Then k = HozosasiQae.Length - 1
        Return HozosasiQae(k)
    End Function

    ''' <summary>
    ''' Refreshes section constants, then allowables through GetWoodAllow. The allowables use gm.d,
    ''' the stored depth, and are cached only by wood index, so a depth change alone does not reload
    ''' them.
    ''' </summary>
    Private Sub MaterialChange(ByVal gm As GerdMaterial)
        Dim rsecb As Boolean = GerdSecChange(gm)
        GetWoodAllow(gm.jyusyu - 1, gm.d)
    End Sub

    ''' <summary>
    ''' material comes in groups of four: girder index, species, calcb, calcd. Values are only
    ''' stored, and a recalculation must follow for the ratios to match.
    ''' </summary>
    Friend Sub UndoRedoMaterialChange(ByVal kaino As Integer, ByVal material As ArrayList)
        Dim gindex As Integer
        Dim calcb As Integer
        Dim calcd As Integer
        Dim jyusyu As Integer
        Dim kai As Integer = kaino - m_minkai
        For i As Integer = 0 To material.Count - 1 Step 4
            gindex = CInt(material(i))
            jyusyu = CInt(material(i + 1))
            calcb = CInt(material(i + 2))
            calcd = CInt(material(i + 3))
            m_material(kai, gindex).jyusyu = jyusyu
            m_material(kai, gindex).calcb = calcb
            m_material(kai, gindex).calcd = calcd
        Next
    End Sub

    ''' <summary>
    ''' Same as the storey overload, with groups of five that start with the storey number.
    ''' </summary>
    Friend Sub UndoRedoMaterialChange(ByVal material As ArrayList)
        Dim gindex As Integer
        Dim calcb As Integer
        Dim calcd As Integer
        Dim jyusyu As Integer
        Dim kai As Integer
        For i As Integer = 0 To material.Count - 1 Step 5
            kai = CInt(material(i)) - m_minkai
            gindex = CInt(material(i + 1))
            jyusyu = CInt(material(i + 2))
            calcb = CInt(material(i + 3))
            calcd = CInt(material(i + 4))
            m_material(kai, gindex).jyusyu = jyusyu
            m_material(kai, gindex).calcb = calcb
            m_material(kai, gindex).calcd = calcd
        Next
    End Sub

    ''' <summary>
    ''' Fills m_fb and m_fs for each m_calctype entry, together with Young's modulus. It is skipped
    ''' when the species matches the cached index, so m_calctype must already be built, and a later
    ''' change to it is not picked up until the species changes.
    ''' </summary>
    Private Sub GetWoodAllow(ByVal woodindex As Integer, ByVal hei As Single)
        If m_woodindex = woodindex Then Exit Sub
        Dim calctypen As Integer = m_calctype.Length
        ReDim m_fb(calctypen - 1)
        ReDim m_fs(calctypen - 1)
        m_young = g_appdata.g_clsjyusyu.WoodYoung(woodindex)
        For ic As Integer = 0 To calctypen - 1
            m_fb(ic) = g_appdata.g_clsjyusyu.AllowFb(woodindex, m_calctype(ic), hei, 0)
            m_fs(ic) = g_appdata.g_clsjyusyu.AllowFs(woodindex, m_calctype(ic))
        Next
        m_woodindex = woodindex
    End Sub

    Private Function GerdSecChange(ByVal gm As GerdMaterial) As Boolean
        Dim wb As Integer = gm.b
        Dim wd As Integer = gm.d
        If m_mindcalc <> CalcMemberD.PropD Then
            If gm.calcb > 0 Then
                If gm.calcd > 0 Then

                    wb = gm.calcb
                    wd = gm.calcd
                End If
            End If

        End If

        Dim secarea As Single
        Dim zmod As Single
        Dim iimod As Single
        m_lamifactor = g_appdata.g_clsjyusyu.LaminatedWoodAdjustFactor(gm.jyusyu - 1, wd)
        If m_gerdb = wb AndAlso m_gerdd = wd Then Return False
        WoodBD(wb, wd, secarea, zmod, iimod)
        Dim f As Single = AriAe(wd)
        Dim g As Single = HozosasiAe(wd)
        m_aria = f
        m_hozosasi = g
        m_gerdb = wb
        m_gerdd = wd
        m_gerda = secarea
        m_gerdz = zmod
        m_gerdii = iimod
        m_lamifactor = g_appdata.g_clsjyusyu.LaminatedWoodAdjustFactor(gm.jyusyu - 1, m_gerdd)
        Return True
    End Function

    ''' <summary>
    ''' Loads m_azi for width b and sets m_gerdd to 0, so the next GerdSecChange at that width
    ''' recomputes its constants. Init calls it with 105 for this reset.
    ''' </summary>
    Private Sub GetAZI(ByVal b As Integer)
        If m_gerdb = b Then Exit Sub
        m_azi = WoodBDAZI(b)
        m_gerdb = b
        m_gerdd = 0
    End Sub


    ''' <summary>
    ''' Converts to solver units: positions × 100 and intensities ÷ 100. Example: a 0.5 becomes 50,
    ''' and weight1 1092 becomes 10.92. Entries with both weights 0 are dropped.
    ''' </summary>
    Private Function CombertWload(ByVal w() As GPSKdata) As clstaocmq.DistributedLoadPara()
        Dim c1 As Integer = w.Length - 1
        Dim ic As Integer = 0
        Dim retwl() As clstaocmq.DistributedLoadPara = {}
        For ib As Integer = 0 To c1
            If w(ib).weight1 <> 0 OrElse w(ib).weight2 <> 0 Then
                ReDim Preserve retwl(ic)
                retwl(ic).a = w(ib).a * 100
                retwl(ic).b = w(ib).b * 100
                retwl(ic).loadname = w(ib).loadlist
                retwl(ic).w1 = w(ib).weight1 / 100
                retwl(ic).w2 = w(ib).weight2 / 100
                ic += 1
            End If
        Next
        Return retwl
    End Function

    ''' <summary>
    ''' Position × 100 and force unchanged. Entries with weight 0 are dropped, and b is not passed
    ''' on.
    ''' </summary>
    Private Function CombertPload(ByVal p() As GPSKdata) As clstaocmq.PointLoadPara()
        Dim c1 As Integer = p.Length - 1
        Dim retpl() As clstaocmq.PointLoadPara = {}
        Dim ic As Integer = 0
        For ib As Integer = 0 To c1
            If p(ib).weight <> 0 Then
                ReDim Preserve retpl(ic)
                retpl(ic).a = p(ib).a * 100
                retpl(ic).p = p(ib).weight
                retpl(ic).loadname = p(ib).loadlist
                ic += 1
            End If
        Next
        Return retpl
    End Function

#Region "PrintOut"

    ''' <summary>
    ''' Header with storey kaino + 1, girder gerdindex + 1, axis pairs and span in m, followed by a
    ''' blank line.
    ''' </summary>
    Private Function GerdName(ByVal kaino As Integer, ByVal gerdindex As Integer, ByVal gspan As GerdSpan) As String
        Dim retstring As String = (kaino + 1).ToString & " 階　梁No." & (gerdindex + 1).ToString
        retstring += "　[ " & "(" & gspan.xjiku1 & " - " & gspan.yjiku1 & ")" & " -- " & _
                     "(" & gspan.xjiku2 & " - " & gspan.yjiku2 & ")" & " ]"
        retstring += "   スパン = " & gspan.span.ToString("0.000") & " m" & vbCrLf
        retstring += vbCrLf
        Return retstring
    End Function
    ''' <summary>
    ''' Same header without the trailing line breaks. It looks up the span itself from the storey
    ''' number.
    ''' </summary>
    Friend Function GerdName(ByVal kaino As Integer, _
                             ByVal gerdindex As Integer, _
                             ByVal spanindex As Integer) As String
        Dim gspan As GerdSpan = CType(m_calcdata(kaino - m_minkai, gerdindex).spandata(spanindex), GerdSpan)
        Dim retstring As String = (kaino + 1).ToString & " 階　梁No." & (gerdindex + 1).ToString
        retstring += "　[ " & "(" & gspan.xjiku1 & " - " & gspan.yjiku1 & ")" & " -- " & _
                     "(" & gspan.xjiku2 & " - " & gspan.yjiku2 & ")" & " ]"
        retstring += "   スパン = " & gspan.span.ToString("0.000") & " m"
        Return retstring
    End Function


    ''' <summary>
    ''' Prints species, B × D (calcb/calcd, falling back to b/d), the shared A, Z and I, the
    ''' lamination factor when it is not 1, and both loss explanations. It must follow a check of
    ''' the same girder so that the shared constants belong to it.
    ''' </summary>
    Private Function GerdMaterialData(ByVal kaiindex As Integer, ByVal gerdindex As Integer, ByVal gspan As GerdSpan) As String
        Dim gmat As GerdMaterial = m_material(kaiindex, gerdindex)

        Dim retstr As String = "使用材料　" & g_appdata.g_clsjyusyu.JyusyuName(gmat.jyusyu - 1) & vbCrLf & vbCrLf
        retstr += "B * D = "
        If gmat.calcb = 0 Then
            retstr += gmat.b.ToString
        Else
            retstr += gmat.calcb.ToString
        End If
        retstr += " * "
        Dim dwork As Integer
        If gmat.calcd = 0 Then
            dwork = gmat.d
        Else
            dwork = gmat.calcd
        End If
        retstr += dwork.ToString
        retstr += "　A = " & m_gerda.ToString("0.0") & " cm2"
        retstr += "　Z = " & m_gerdz.ToString("0.0") & " cm3"
        retstr += "　I = " & m_gerdii.ToString("0.0") & " cm4"
        If m_lamifactor <> 1 Then
            retstr += vbCrLf
            retstr += "集成材寸法調整係数：" & m_lamifactor.ToString("0.00")
        End If
        retstr += vbCrLf
        retstr += "Z低減率：" & ZlossData(gspan, dwork)
        retstr += vbCrLf
        retstr += "I低減率：" & IlossData(gspan, dwork)
        retstr += vbCrLf
        Return retstr
    End Function

    ''' <summary>
    ''' Recalculates each storey with CalcKai before listing it, so the output always reflects the
    ''' current materials.
    ''' </summary>
    Public Function RatioData() As String
        Dim kaino As Integer
        Dim retstr As String = RatioDataHanrei() & vbCrLf
        For kaino = m_kaisuu To m_minkai Step -1
            CalcKai(kaino)
            retstr += RatioKaiOut(kaino) & vbCrLf & vbCrLf
        Next
        Return retstr
    End Function

    ''' <summary>
    ''' One fixed-width line per span of every girder on the storey, under the column titles.
    ''' </summary>
    Public Function RatioKaiOut(ByVal kaino As Integer) As String
        Dim titlestr As String = " Gno  支持  X1   Y1   X2   Y2   スパン  Z低減  荷重    樹種    B     D         δ            判定"
        Dim kai As Integer = kaino - m_minkai

        Dim retstr As String = (kaino + 1).ToString & " 階" & vbCrLf & vbCrLf
        retstr += titlestr & vbCrLf & vbCrLf
        Dim maxs As Integer
        Dim hstr As String
        For gindex As Integer = 0 To g_gerd.GetLength(1) - 1
            If g_gerd(kaino, gindex).Pos1.X = 0 Then Exit For
            maxs = m_calcdata(kai, gindex).spandata.Count - 1
            For sindex As Integer = 0 To maxs
                hstr = GerdSpanData(kai, gindex, sindex)
                hstr = RatioListFormat(gindex + 1, hstr)
                retstr += hstr & vbCrLf
            Next
        Next
        Return retstr
    End Function

    ''' <summary>
    ''' formatn gives the width of each row field. The girder number replaces field 0, field 1 is
    ''' skipped because the loop starts at 2, and field 13 (calculated depth) is skipped by -1, so
    ''' column D shows the stored d. Fields past 15, the positions, are ignored.
    ''' </summary>
    Private Function RatioListFormat(ByVal gno As Integer, ByVal onedata As String) As String
        Dim strarr() As String = Split(onedata, ",")
        Dim rstring As String
        'No, Gno, S, X1, Y1, X2, Y2, L, do, ql, w, MMax, SMax, 応力(b,d), delta
        Dim formatn() As Integer = {4, 0, 5, 5, 5, 5, 5, 8, 6, 9, 6, 6, 6, -1, 17, 13}
        rstring = RightAdjust(gno.ToString, formatn(0))
        Dim ks As Integer = CInt(strarr(0)) + 1
        For ic As Integer = 2 To formatn.Length - 1
            If formatn(ic) < 0 Then Continue For
            rstring += RightAdjust(strarr(ic), formatn(ic))
        Next
        Return rstring
    End Function

    ''' <summary>
    ''' Prints the notes, then each registered line as a full calculation, then the wind girders. By
    ''' argument position, field 1 serves as the span index and field 2 minus one as the girder
    ''' index, the same reading SaveDataCheck uses.
    ''' </summary>
    Friend Function GerdCalcOut() As Single
        Dim spacey As Single
        If m_gerdregData.Length = 0 Then
            Dim kk As String = g_appdata.GerdCustomData
            m_gerdregData = Split(kk, vbCrLf)

        End If
        spacey = g_print.tao_CurrentY
        Dim str1 As String = CalcHanrei()
        g_print.TAO_String(str1, 5, spacey, 0)
        g_print.taoCurrentYadd(3)
        For ic As Integer = 0 To m_gerdregData.Length - 1
            Dim onedata As String = m_gerdregData(ic)
            If onedata <> "" Then
                Dim arr() As String = Split(onedata, ",")
                Dim kaino As Integer = CInt(arr(0)) - 1
                Dim gno As Integer = CInt(arr(1))
                Dim spanno As Integer = CInt(arr(2)) - 1
                RegDataPrintOut(kaino, spanno, gno)
                g_print.taoCurrentYadd(3)

            End If
        Next
        WindGerdCalcOut()
        spacey = g_print.taoCurrentYadd(3)
        Return spacey
    End Function

    ''' <summary>
    ''' regindex comes in triples: storey number, 1-based girder, span index. Returns the print
    ''' position after the last one.
    ''' </summary>
    Friend Function RegDataPrintOut(ByVal regindex As ArrayList) As Single
        Dim kaino As Integer
        Dim gerdindex As Integer
        Dim spanindex As Integer
        Dim spacey As Single
        For strpos As Integer = 0 To regindex.Count - 1 Step 3
            kaino = CInt(regindex(strpos)) - 1
            gerdindex = CInt(regindex(strpos + 1)) - 1
            spanindex = CInt(regindex(strpos + 2))
            spacey = RegDataPrintOut(kaino, gerdindex, spanindex)
        Next
        Return spacey
    End Function

    ''' <summary>
    ''' Splits GerdOneCalcB output on ChrW(1) into the name, the material and loads, and the
    ''' combination blocks, then prints the blocks split on ChrW(2). A new page starts when the
    ''' position comes within 30 of the printable height. It needs at least three parts, which
    ''' GerdOneCalcB gives only when some combination has loads.
    ''' </summary>
    Private Function RegDataPrintOut(ByVal kaino As Integer, _
                                ByVal gerdindex As Integer, _
                                ByVal spanindex As Integer) As Single

        Dim hstr As String = ""
        hstr += g_appdata.g_clsgerdcalc.GerdOneCalcB(kaino, gerdindex, spanindex)
        Dim spacey As Single = g_print.tao_CurrentY
        Dim strarr() As String = Split(hstr, ChrW(1))
        spacey = g_print.TAO_String(strarr(0), 5, spacey, 0)
        spacey = g_print.TAO_String(strarr(1), 10, spacey, 0)

        spacey = spacey + 3
        If spacey > g_print.tao_PrintableHeight - 30 Then
            g_print.TAO_EndPage()
            spacey = 0
        End If
        Dim sarr() As String = Split(strarr(2), ChrW(2))
        For ic As Integer = 0 To sarr.Length - 1
            If sarr(ic) <> "" Then
                spacey = g_print.TAO_String(sarr(ic), 10, spacey, 0)
                If spacey > g_print.tao_PrintableHeight - 30 Then
                    g_print.TAO_EndPage()
                    spacey = 0
                End If

            End If
        Next
        Return spacey
    End Function

    ''' <summary>
    ''' Scales a and b × 10 and weights ÷ 1000 into drawing units from the first support mark.
    ''' Distributed loads are drawn as trapezoids, and point loads as arrows of style 2 for positive
    ''' weights and 1 otherwise, using a 0.3 pen that is restored afterwards.
    ''' </summary>
    Private Sub LoadDraw(ByVal w() As GPSKdata, _
                         ByVal p() As GPSKdata, _
                         ByVal sup() As Support, _
                         ByVal pos As PointF)
        g_print.TAO_String("荷重図", pos.X, pos.Y - 10, 0)
        Dim t1 As Single
        Dim t2 As Single
        Dim t3 As Single
        Dim t4 As Single
        Dim supmark() As Support = SupportMarkScale(sup, pos)
        Dim x1, x2, y1, y2, t6 As Single
        For c1 As Integer = 0 To w.Length - 1
            t1 = w(c1).a * 10
            t2 = w(c1).b * 10
            t3 = w(c1).weight1 / 1000
            t4 = w(c1).weight2 / 1000
            x1 = supmark(0).pos.X + t1
            x2 = x1 + t2
            y1 = pos.Y - t3
            y2 = pos.Y - t4
            g_print.TAO_Line(x1, pos.Y, x1, y1)
            g_print.TAO_Line(x2, pos.Y, x2, y2)
            g_print.TAO_Line(x1, y1, x2, y2)
        Next
        t6 = g_print.tao_PenWidth
        g_print.tao_PenWidth = 0.3
        For c1 As Integer = 0 To p.Length - 1
            t1 = p(c1).a * 10
            x1 = supmark(0).pos.X + t1
            y1 = pos.Y - 3
            If p(c1).weight > 0 Then
                g_print.TAO_ArrowLine(x1, y1, x1, pos.Y, 2)
            Else
                g_print.TAO_ArrowLine(x1, y1, x1, pos.Y, 1)
            End If
        Next
        g_print.tao_PenWidth = t6

    End Sub
    Friend Function CalcHanrei() As String
        Dim retstr As String = "・応力算定は、単純梁として載荷荷重による最大モーメント・せん断力・たわみを採用する"
        retstr += vbCrLf
        retstr += "・片持ちを有する梁は片持ち部分は一端固定で、控え部分は単純梁として曲げ戻しを考慮しない"
        retstr += vbCrLf
        retstr += "・梁区間に作用する長期荷重は、「鉛直荷重内訳」により分布荷重W()、集中荷重P()とする"
        retstr += vbCrLf
        retstr += "　( )内は、G：固定荷重　P1：架構用積載荷重　P2：地震用積載荷重　S：積雪荷重　を示す"
        retstr += vbCrLf
        retstr += "・水平時荷重は、「水平時荷重内訳」の引き抜き力用軸力のXY方向別(加力方向矢印)軸力 KX KY で算定する"
        retstr += vbCrLf
        retstr += "・水平時集中荷重は、曲げ影響を考慮する梁はその中間支点を除くスパンで検討する(長期荷重とも)"
        retstr += vbCrLf
        retstr += "・せん断力は梁端部接合部は大入れ蟻掛け(通し柱部はほぞ差し)表2.5.2.2(梁巾120とも)のせん断有効断面積による"
        retstr += vbCrLf
        retstr += "・両端が柱支持の梁は梁勝ちとして全断面でせん断力応力度を検討する"
        Return retstr
    End Function

    Friend Function GerdHanrei() As String
        Dim retstr As String
        retstr = StressNameSet()
        retstr += vbCrLf
        retstr += LoadHanrei()
        retstr += vbCrLf
        retstr += LoadTypeHanrei()
        retstr += vbCrLf
        retstr += GerdLossHanrei()
        retstr += vbCrLf
        retstr += TawamiJudgeHanrei()
        retstr += vbCrLf
        retstr += taodatacheck.MaleFemaleHanrei(False)

        Return retstr
    End Function

    ''' <summary>
    ''' Fills an 11-slot array indexed by enum value, so GP to GPYS1 must run from 0 to 10.
    ''' </summary>
    Private Function StressNameSet() As String
        Dim gc As Integer = 10
        Dim getstr(gc) As String

        For ic As GerdStressType = GerdStressType.GP To GerdStressType.GPYS1
            getstr(ic) = (ic + 1).ToString & ":" & GerdStressName(ic)
        Next
        Dim reth As String = "応力　　" & Join(getstr, " ")
        Return reth
    End Function
    Friend Function LoadHanrei() As String
        Dim retstr As String
        retstr = "荷重種別　G：固定荷重　P1：架構用積載荷重　P2：地震用積載荷重　S：積雪荷重　K：耐力壁軸力"
        Return retstr
    End Function
    Friend Function LoadTypeHanrei() As String
        Dim retstr As String
        retstr = "載荷荷重　0:荷重なし　第1位:G＋P1分布　第2位:G＋P1集中　第3位:積雪分布　第4位:積雪集中　第5位:耐力壁X   　          第6位:耐力壁Y"
        Return retstr
    End Function

    Friend Function TawamiJudgeHanrei() As String
        Dim retstr As String
        retstr = "たわみ　----:無荷重　　cm < >内 荷重種別　スパン比(----:1/1000以下)" & _
                 vbCrLf & _
                 "判定　　----:無荷重　　荷重種別　<1>曲げモーメント　<2>せん断　<3>たわみ　検定比"
        Return retstr
    End Function

    Friend Function GerdLossHanrei() As String
        Dim retstr As String = "Z低減　　 0:なし　第1位:柱　第2位:梁片側=1 梁両側=2　第3位:根太片側=1 根太両側=2"
        Return retstr
    End Function
    Public Function RatioDataHanrei() As String
        Dim retstr As String = taodatacheck.MaleFemaleHanrei(False) & vbCrLf
        retstr += GerdLossHanrei() & vbCrLf
        retstr += LoadTypeHanrei() & vbCrLf
        retstr += "B:梁巾　  D:計算梁せい" & vbCrLf
        retstr += TawamiJudgeHanrei() & vbCrLf
        retstr += "樹種 　　 " & JyusyuList() & vbCrLf
        Return retstr
    End Function

    ''' <summary>
    ''' Distinct species codes from g_gerd column A for storeys m_minkai + 1 upward, sorted. Lines
    ''' after the first are indented to line up under the heading.
    ''' </summary>
    Private Function JyusyuList() As String
        Dim arr As New ArrayList
        For kaino As Integer = m_minkai + 1 To g_gerd.GetLength(0) - 1
            For gindex As Integer = 0 To g_gerd.GetLength(1) - 1
                If g_gerd(kaino, gindex).Pos1.X = 0 Then Exit For
                Dim jyusyu As Integer = CInt(g_gerd(kaino, gindex).A)
                If arr.Contains(jyusyu) Then Continue For
                arr.Add(jyusyu)
            Next
        Next
        arr.Sort()
        Dim hstr As String = ""
        Dim hashno As Integer
        Dim onestr As String
        For ic As Integer = 0 To arr.Count - 1
            hashno = CInt(arr(ic))
            onestr = hashno.ToString & ":" & g_appdata.g_clsjyusyu.JyusyuName(hashno - 1)
            If ic > 0 Then onestr = "　　　　　" & onestr
            hstr = hstr & onestr & vbCrLf
        Next
        Return hstr
    End Function

    ''' <summary>
    ''' Keeps the registered lines for which SaveDataCheck returns 0. If none survive, the array of
    ''' cleared entries is kept as it is.
    ''' </summary>
    Friend Function SaveDataCheckData() As String()
        Dim kk As String = g_appdata.GerdCustomData
        Dim retkk() As String = Split(kk, vbCrLf)
        Dim dd As Integer = 0
        For ic As Integer = 0 To retkk.Length - 1
            If SaveDataCheck(retkk(ic)) <> 0 Then
                retkk(ic) = ""
            Else
                dd += 1
            End If
        Next
        If dd > 0 Then
            ReDim m_gerdregData(dd - 1)
            dd = 0
            For ic As Integer = 0 To retkk.Length - 1
                If retkk(ic) <> "" Then
                    m_gerdregData(dd) = retkk(ic)
                    dd += 1
                End If
            Next
        Else
            m_gerdregData = retkk

        End If
        Return m_gerdregData
    End Function

    ''' <summary>
    ''' Returns -1 for an empty line or a missing span list. Otherwise returns 0 when both ends of
    ''' the stored span match the current supports, +1 if the start moved, +2 if the end moved, and
    ''' 3 for both. Field 1 is used as the span index and field 2 minus one as the girder index.
    ''' </summary>
    Friend Function SaveDataCheck(ByVal d As String) As Integer
        If d = "" Then
            Return -1
        Else
            Dim darr() As String = Split(d, ",")
            Dim kaino As Integer = CInt(darr(0))
            Dim kai As Integer = kaino - m_minkai
            Dim gindex As Integer = CInt(darr(1))
            Dim sindex As Integer = CInt(darr(2)) - 1
            Dim gerdcal As GerdCalcdata
            gerdcal = m_calcdata(kai - 1, sindex)
            Dim sparray As ArrayList = gerdcal.spandata
            If sparray Is Nothing Then Return -1
            Dim spg As GerdSpan = CType(sparray(gindex), GerdSpan)

            Dim sup() As Support = MemberSupport(kaino, g_gerd(kai, sindex), TaoMember.HARI)
            Dim newsp As Integer = 0
            Dim p1 As PointF = sup(gindex).pos
            Dim p2 As PointF = sup(gindex + 1).pos
            If PointPointLength(p1.X, p1.Y, spg.pos1.X, spg.pos1.Y) <> 0 Then
                newsp = 1
            End If
            If PointPointLength(p2.X, p2.Y, spg.pos2.X, spg.pos2.Y) <> 0 Then
                newsp = newsp + 2
            End If
            Return newsp
        End If
    End Function

    ''' <summary>
    ''' Text of one combination for a span: title, load text and GerdOneCalcC output. Empty when the
    ''' combination has no loads.
    ''' </summary>
    Private Function GerdOneStress(ByVal gspan As GerdSpan, ByVal canty As Integer, ByVal calctype As GerdStressType, _
                                   ByVal gm As GerdMaterial, ByRef arr As ArrayList) As String

        Dim span As Single = gspan.span * 100
        Dim loadpara As LoadData = gspan.wpload
        Dim bd As New clstaocmq.BeamData
        Dim hstr As String = SpanCmq(loadpara, calctype, span, canty, bd)
        If hstr = "" Then Return ""
        Dim beamz As clstaocmq.Stress = bd.beamstress
        Dim moment As Single = beamz.momentmax
        Dim ra As Single = beamz.ra
        Dim rb As Single = beamz.rb
        Dim delta As Single = beamz.deltamax
        arr = New ArrayList
        Dim ratio As String = "●" & GerdStressName(calctype) & vbCrLf
        ratio += hstr & vbCrLf
        ratio += GerdOneCalcC(gspan, bd, calctype, gm, arr)
        Return ratio
    End Function
#End Region
    ''' <summary>
    ''' Sets m_jikustress to GP, plus GP7S and GPS when snow is on, and returns their titles in that
    ''' order. It must run before GerdRatioJikuOut.
    ''' </summary>
    Friend Function RatioListTitle() As String()
        Dim calcindex As Integer = 0
        Dim calctype() As GerdStressType = {}
        ReDim Preserve calctype(calcindex)
        calctype(calcindex) = GerdStressType.GP
        calcindex += 1
        If g_appdata.g_snowbd = 1 Then
            ReDim Preserve calctype(calcindex)
            calctype(calcindex) = GerdStressType.GP7S
            calcindex += 1
            ReDim Preserve calctype(calcindex)
            calctype(calcindex) = GerdStressType.GPS
            calcindex += 1
        End If
        Dim retstr(calcindex - 1) As String
        For ic As Integer = 0 To calcindex - 1
            retstr(ic) = CalcTypeTitle(calctype(ic))
        Next
        m_jikustress = calctype
        Return retstr
    End Function

    ''' <summary>
    ''' The "7" and "3" in the templates are replaced by the snow factors ÷ 100 to two decimals.
    ''' Example: g_snowlongvalue 70 gives "G + P + 0.70S". Types not listed return an empty string.
    ''' </summary>
    Private Function CalcTypeTitle(ByVal calctype As GerdStressType) As String
        Dim rstring As String = ""
        Select Case calctype
            Case GerdStressType.GP
                rstring = "G + P 鉛直荷重時応力"
            Case GerdStressType.GPKX, GerdStressType.GPKY
                rstring = "G + P + K 水平荷重時応力"
            Case GerdStressType.GP7S
                Dim instr As String = (g_appdata.g_snowlongvalue / 100).ToString("0.00")
                rstring = "G + P + 7S 鉛直荷重時応力"
                rstring = Replace(rstring, "7", instr)
            Case GerdStressType.GPS
                rstring = "G + P + S 鉛直荷重時応力"
            Case GerdStressType.GPXS, GerdStressType.GPYS
                Dim instr As String = (g_appdata.g_snowshortvalue / 100).ToString("0.00")
                rstring = "G + P + K + 3S 水平荷重時応力"
                rstring = Replace(rstring, "3", instr)
        End Select
        Return rstring
    End Function

    ''' <summary>
    ''' 軸組検定比図の梁の表示データ。kaino 階の梁 gno のスパンごとに、RatioListTitle で決めた
    ''' 応力種別 w の結果を返す。各要素は ArrayList で、スパン中央の平面X・Y の後に凡例の順の文字列
    ''' （梁名称、梁せい、曲げモーメント、左右せん断力、各検定比、たわみ、たわみスパン比）が続く。
    ''' スパンがモジュール未満は省略、中間荷重の作用しない区間は梁名称・梁せいのみ。
    ''' </summary>
    Friend Function GerdRatioJikuOut(ByVal kaino As Integer, ByVal gno As Integer, ByVal w As Integer) As ArrayList
        Dim retlist As New ArrayList
        Dim kai As Integer = kaino - m_minkai
        ' Storeys below m_minkai are not calculated and get no labels.
        If kai < 0 Then Return retlist
        ' w indexes m_jikustress, so it must be below the count returned by RatioListTitle.
        Dim calctype As GerdStressType = m_jikustress(w)
        Dim sparray As ArrayList = m_calcdata(kai, gno).spandata
        Dim gmate As GerdMaterial = m_material(kai, gno)
        Dim wload() As GPSKdata = {}
        Dim pload() As GPSKdata = {}
        Dim wdeltaload() As GPSKdata = {}
        Dim pdeltaload() As GPSKdata = {}
        Dim simplecant As Integer
        For spanindex As Integer = 0 To sparray.Count - 1
            Dim gspan As GerdSpan = CType(sparray(spanindex), GerdSpan)
            ' Spans shorter than g_module are left out entirely, so the list may hold fewer items
            ' than there are spans.
            If gspan.span < g_module Then Continue For
            '左（上）端の支持条件を決定
            If gspan.simplecanty = 1 AndAlso spanindex = 0 Then
                simplecant = 1
            ElseIf gspan.simplecanty = 2 AndAlso spanindex = sparray.Count - 1 Then
                simplecant = 2
            Else
                simplecant = 0
            End If
            Dim onedata As New ArrayList
            onedata.Add((gspan.pos1.X + gspan.pos2.X) / 2)
            onedata.Add((gspan.pos1.Y + gspan.pos2.Y) / 2)
            onedata.Add("No." & (gno + 1).ToString)
            ' This solve also takes deflection from the strength loads, and gmate is a local copy,
            ' so nothing found here is stored.
            If CalctypeTrue(calctype) AndAlso CalcLoadTypeData(gspan.wpload, calctype, wload, pload, wdeltaload, pdeltaload) > 0 Then
                Dim bd As clstaocmq.BeamData = SpanCmq(calctype, gspan.span * 100, simplecant, wload, pload)
                Dim arr As New ArrayList
                GerdOneCalcC(gspan, bd, calctype, gmate, arr)
                ' arr holds the left shear twice (items 2 and 3); the legend lists it once.
                arr.RemoveAt(2)
                onedata.AddRange(arr)
            Else
                ' Spans without loads for the chosen combination still get their depth, calcd or
                ' d.
                Dim d As Integer = gmate.calcd
                If d = 0 Then d = gmate.d
                onedata.Add(d.ToString)
            End If
            retlist.Add(onedata)
        Next
        Return retlist
    End Function

#Region "Windgerd"

    ''' <summary>
    ''' Appends a wind girder and copies the material of the checked girder at storey kaino - 1
    ''' (kaino is 1-based here). Z = d·b²/6000 and I = d·b³/120000 are truncated to two decimals
    ''' before WindGerdCalc runs. Example: b 120, d 300 give Z = 720.00 and I = 4320.00.
    ''' </summary>
    Friend Function MakeWindGerd(ByVal kaino As Integer, _
                                 ByVal gerdno As Integer, _
                                 ByVal pos1 As PointF, _
                                 ByVal pos2 As PointF) As String
        Dim buff As Integer = m_windgerd.Length
        ReDim Preserve m_windgerd(buff)
        Dim windgerd As WindGerdData
        windgerd.GerdSet(kaino, gerdno, pos1, pos2)
        Dim kai As Integer = kaino - 1 - m_minkai
        Dim gerdcal As GerdCalcdata = m_calcdata(kai, gerdno - 1)
        Dim gm As GerdMaterial = gerdcal.material
        Dim bw As Integer = gm.b
        Dim hd As Integer = gm.d
        Dim gerdz As Single = hd * bw * bw / 6000
        Dim gerdii As Single = hd * bw * bw * bw / 120000
        gm.z = ToRoundDown(gerdz, 2)
        gm.ii = ToRoundDown(gerdii, 2)

        windgerd.material = gm
        m_windgerd(buff) = windgerd
        WindGerdCalc(buff)
        Dim str As String = WindGerdListData(m_windgerd(buff))
        Return str
    End Function

    Friend Function WindGerdMaterialSet(ByVal kaino As Integer, _
                                        ByVal gerdno As Integer, _
                                        ByVal material As GerdMaterial) As Boolean
        Dim bind As Integer = m_windgerd.Length - 1
        Dim windgindex As Integer = GetWindGerd(kaino, gerdno)
        If windgindex < 0 Then Return False
        Dim bw As Integer = material.b
        Dim hd As Integer = material.d
        Dim gerdz As Single = hd * bw * bw / 6000
        material.z = ToRoundDown(gerdz, 2)
        Dim gerdii As Single = hd * bw * bw * bw / 120000
        material.ii = ToRoundDown(gerdii, 2)
        m_windgerd(windgindex).material = material
        Return True
    End Function
    ''' <summary>
    ''' Index of the first wind girder with this storey and girder number, or -1.
    ''' </summary>
    Friend Function GetWindGerd(ByVal kaino As Integer, ByVal gno As Integer) As Integer
        Dim bind As Integer = m_windgerd.Length - 1
        For ic As Integer = 0 To bind
            Dim winddt As WindGerdData = m_windgerd(ic)
            If winddt.kaino <> kaino Then Continue For
            If winddt.gerdno <> gno Then Continue For
            Return ic
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Warns instead of calculating when Z is not positive. Returns empty when no girder matches or
    ''' the check was not run.
    ''' </summary>
    Friend Function WindGerdCalc(ByVal kaino As Integer, ByVal gerdno As Integer) As String
        Dim bind As Integer = m_windgerd.Length - 1
        Dim gerdindex As Integer = GetWindGerd(kaino, gerdno)
        Dim retstr As String = ""
        If gerdindex >= 0 Then
            Dim winddt As WindGerdData = m_windgerd(gerdindex)
            Dim gmat As GerdMaterial = winddt.material
            If gmat.z > 0 Then
                retstr = WindGerdCalc(gerdindex)
            Else
                Dim title As String = "部材データが未設定"
                Dim caption As String = "WindGerdCalc"
                taomsg.WarningMsgShow(title, caption)
            End If
        End If
        Return retstr
    End Function
    ''' <summary>
    ''' Loads the list from GerdWindData when it is empty. Starts a new page if less than 80
    ''' remains, then prints every wind girder's calculation.
    ''' </summary>
    Friend Function WindGerdCalcOut() As Single
        Dim buff As Integer = m_windgerd.Length
        If buff = 0 Then
            Dim kk() As String = Split(g_appdata.GerdWindData, vbCrLf)
            WindGerdDataFromFile(kk)
            buff = m_windgerd.Length
        End If

        Dim spacey As Single = g_print.tao_CurrentY
        If buff = 0 Then Return spacey
        If g_appdata.g_clswind Is Nothing Then g_appdata.g_clswind = New Clswind
        g_print.tao_CurrentY = spacey
        If g_print.tao_PrintableHeight - spacey < 80 Then
            g_print.TAO_EndPage()
            g_print.tao_CurrentY = 3.0
        End If
        spacey = g_print.TAO_String("耐風梁", 5)
        spacey = spacey + 3.0
        g_print.tao_CurrentY = spacey
        Dim hstr As String
        For ic As Integer = 0 To buff - 1

            hstr = WindGerdCalc(ic)
            g_print.TAO_String(hstr, 10)
            g_print.taoCurrentYadd(5.0)
        Next
        spacey = g_print.tao_CurrentY
        Return spacey
    End Function
    ''' <summary>
    ''' Checks a simple beam under uniform wind. The pressure height is half the top storey height
    ''' or the mean of two storey heights, w = q·h rounded up, M = w·L²·100/8, Q = w·L/2 and δ =
    ''' 5wL³·10⁴/(384EI). The ratios are M/(Z·fb), 1.5Q/(A·fs short) and limit/(span/δ). Returns
    ''' empty when fb is 0.
    ''' </summary>
    Friend Function WindGerdCalc(ByVal index As Integer) As String
        Dim winddt As WindGerdData = m_windgerd(index)
        Dim jindex As Integer = winddt.material.jyusyu - 1
        'ｇんﾀﾞうXY方向はY方向で判定
        Dim gerdd As Integer = winddt.material.d
        Dim fballow As Single = g_appdata.g_clsjyusyu.AllowFb_Y(jindex, gerdd)
        If fballow = 0 Then Return ""
        Dim kaino As Integer = winddt.kaino
        Dim gerdno As Integer = winddt.gerdno
        Dim spanl As Single = winddt.span
        Dim winddb As Integer = winddt.material.b
        Dim area As Single = winddb * gerdd / 100
        Dim title As String = winddt.kaino.ToString & "階  梁番号 = " & winddt.gerdno.ToString & vbCrLf
        title += g_appdata.g_clsjyusyu(jindex) & vbCrLf
        Dim zmod As Single = winddt.material.z
        title += "B * D = " & winddb.ToString & " * " & gerdd.ToString
        title += "  A = " & area.ToString("0.00") & "cm^2"
        title += "  Z = " & gerdd.ToString & "*" & winddb.ToString & "^2/6=" & _
                                      zmod.ToString("0.00") & "cm^3" & vbCrLf
        title += "  I = " & gerdd.ToString & "*" & winddb.ToString & "^3/12=" & _
                                      winddt.material.ii.ToString("0.00") & "cm^4" & vbCrLf
        Dim wind As Integer = g_appdata.g_clswind.MeWindQ
        title += "速度圧 " & wind.ToString & "N/㎡" & vbCrLf
        title += "受圧高さ = "
        Dim wposh As Single
        ' kaino equal to g_totalkaisuu + 1 takes only half its own height.
        If kaino = g_totalkaisuu + 1 Then
            wposh = g_height(kaino) / 2
            title += g_height(kaino).ToString("0.000") & " /2 = "
        Else
            wposh = (g_height(kaino) + g_height(kaino - 1)) / 2
            title += "(" & g_height(kaino).ToString("0.000") & " + "
            title += g_height(kaino - 1).ToString("0.000") & ") /2 = "
        End If
        title += wposh.ToString("0.000") & " m" & vbCrLf
        Dim gust As Single = 1.0
        Dim windy As Single = ToRoundUp(gust * wind * wposh, 0)
        title += "風圧力 = " & wind.ToString & " * " & wposh.ToString("0.000") & _
                 " = " & windy.ToString("0.0") & " N/m" & vbCrLf

        title += "スパン = " & spanl.ToString("0.000") & " m" & vbCrLf

        ' Example: q 1000, heights 2.80 and 2.90 give h 2.85 and w 2850. With L 3.64, M = 2850 ×
        ' 13.2496 × 100 / 8 = 472017 and Q = 5187.
        Dim windmoment As Single = ToRoundUp(windy * spanl * spanl * 100 / 8, 0)
        title += "曲げモーメント = " & windy.ToString("0") & " * "
        title += spanl.ToString("0.000") & "^2 /8 = "
        title += windmoment.ToString("0") & " N・cm" & vbCrLf
        title += "巾方向曲げ許容応力度"
        title += g_appdata.g_clsjyusyu.AllowFb_YSiki(jindex, gerdd) & vbCrLf
        Dim momentb As Single = ToRoundUp(windmoment / (zmod * fballow), 2)
        title += "曲げ応力度 = " & windmoment.ToString("0") & " / ("
        title += zmod.ToString("0.00") & " * "
        title += fballow.ToString("0.00") & ") = "
        title += momentb.ToString("0.00") & vbCrLf

        Dim windQ As Single = ToRoundUp(windy * spanl / 2, 0)
        title += "せん断力 = " & windy.ToString("0") & "*" & spanl.ToString("0.000")
        title += " / 2 = " & windQ.ToString & " N" & vbCrLf
        Dim fsallowshorttime As Single = g_appdata.g_clsjyusyu.AllowFs(jindex, StressTime.shorttime)
        Dim Qtao As Single = ToRoundUp(1.5 * windQ / (area * fsallowshorttime), 2)
        title += "せん断応力度 = 1.5 * " & windQ.ToString & " / ("
        title += area.ToString("0.00")
        title += " * " & fsallowshorttime.ToString("0") & ") = "
        title += Qtao.ToString("0.00") & vbCrLf
        Dim youngey As Single = g_appdata.g_clsjyusyu.WoodYoung(jindex)
        Dim gerdii As Single = winddt.material.ii
        Dim eigerdii As Single = winddt.material.ii * youngey
        Dim jundeltawind As Single = ToRoundUp(5 * windy * (spanl ^ 3) * 10000 / (384 * eigerdii), 2)
        title += "たわみ = 5 * " & windy.ToString("0")
        title += " * " & spanl.ToString("0.000") & "^3 / (384 * "
        title += winddt.material.ii.ToString("0.00") & " * "
        title += youngey.ToString & " )= "
        title += jundeltawind.ToString("0.00") & " cm" & vbCrLf

        Dim spanlengthmm As Single = spanl * 100
        ' e is span in cm over δ, and elimit = limit / e. Example: span 364, δ 1.20 give e 303.3,
        ' and limit 300 gives 0.99.
        Dim e As Single = spanlengthmm / jundeltawind
        Dim lownum As Single = g_appdata.g_haritawamishort '指定600とも
        Dim elimit As Single = ToRoundUp(lownum / e, 2)
        Dim ratiostring As String = ""
        Dim ratio As Single
        Dim retstr As String
        Select Case True
            ' Bending wins ties with shear. Deflection replaces the result only when strictly
            ' larger.
            Case SingleCompare(momentb, Qtao) >= 0
                ratio = momentb
                retstr = "曲げ"
            Case Else
                ratio = Qtao
                retstr = "せん断"
        End Select
        If SingleCompare(elimit, ratio) > 0 Then
            ratio = elimit
            retstr = "たわみ"
        End If
        Select Case retstr
            Case "曲げ"
                ratiostring = "M " & momentb.ToString("0.00")
            Case "せん断"
                ratiostring = "Q " & Qtao.ToString("0.00")
            Case "たわみ"
                ratiostring = "δ " & jundeltawind.ToString("0.00")
        End Select
        title += "最大検定比 = " & ratio.ToString("0.00") & "　　" & retstr
        winddt.wind = windy
        winddt.moment = windmoment
        winddt.shear = windQ
        winddt.delta = jundeltawind
        winddt.judge = ratiostring
        m_windgerd(index) = winddt
        Return title
    End Function

    ''' <summary>
    ''' One 20-field line per wind girder, in list order.
    ''' </summary>
    Friend Function WindGerdListViewData() As String()
        Dim bind As Integer = m_windgerd.Length - 1
        Dim retarr(bind) As String
        Dim datas As WindGerdData
        For ic As Integer = 0 To bind
            datas = m_windgerd(ic)
            retarr(ic) = WindGerdListData(datas)
        Next
        Return retarr
    End Function

    Friend Function WindGerdListData(ByVal index As Integer) As String
        Dim retstring As String = ""
        If index < 0 OrElse index >= m_windgerd.Length Then Return retstring
        Dim datas As WindGerdData = m_windgerd(index)
        retstring = WindGerdListData(datas)
        Return retstring

    End Function

    Friend Function WindGerdListData(ByVal kaino As Integer, ByVal gno As Integer) As String
        Dim bind As Integer = m_windgerd.Length - 1
        Dim retstring As String = ""
        For ic As Integer = 0 To bind
            Dim datas As WindGerdData = m_windgerd(ic)
            If datas.kaino <> kaino Then Continue For
            If datas.gerdno <> gno Then Continue For
            retstring = WindGerdListData(datas)
            Exit For
        Next
        Return retstring
    End Function

    ''' <summary>
    ''' Fields 0-6 girder data, 7-10 material, 11-15 results, 16-19 positions.
    ''' </summary>
    Private Function WindGerdListData(ByVal wd As WindGerdData) As String
        Dim retstring As String = wd.ListViewGerdData
        Dim hstr As String = "," & wd.ListViewMaterial
        Dim kstr As String = "," & wd.ListViewCalcData
        Dim pstr As String = "," & wd.GerdPosData
        retstring += hstr
        retstring += kstr
        retstring += pstr
        Return retstring
    End Function

    ''' <summary>
    ''' Clears the list, then rebuilds and recalculates each saved line through MakeWindGerd.
    ''' </summary>
    Friend Sub WindGerdDataFromFile(ByVal d() As String)
        Dim bind As Integer = d.Length - 1
        ReDim m_windgerd(-1)
        For ic As Integer = 0 To bind
            WindGerdMake(d(ic))
        Next
    End Sub

    ''' <summary>
    ''' Only storey, girder and positions are read. The material is copied again from the checked
    ''' girder, so the saved material fields 7-10 are not restored.
    ''' </summary>
    Private Sub WindGerdMake(ByVal winddata As String)
        If winddata = "" Then Exit Sub
        Dim arr() As String = Split(winddata, ",")
        Dim kaino As Integer = CInt(arr(0))
        Dim gerdno As Integer = CInt(arr(1))
        Dim p1 As New PointF(CSng(arr(16)), CSng(arr(17)))
        Dim p2 As New PointF(CSng(arr(18)), CSng(arr(19)))
        MakeWindGerd(kaino, gerdno, p1, p2)

    End Sub

#End Region


    Friend Sub taoErrorNew()
        m_err = New clstaoError
    End Sub

    ''' <summary>
    ''' Replaces the fatal entry under 梁断面算定 with the collected messages, or only clears it when
    ''' there are none.
    ''' </summary>
    Friend Function ErrorMsg() As String
        Dim msg As String = ""
        If m_err IsNot Nothing Then
            msg = m_err.AllErrorMsg
        End If
        g_clserr.FatalErrDelete("梁断面算定")
        If msg <> "" Then
            g_clserr.FatalErrorSet("梁断面算定", msg)
        End If
        Return msg
    End Function

    ''' <summary>
    ''' Starts a fresh error list and checks every storey. The text returned is from the last storey
    ''' checked, which holds every message because m_err keeps accumulating.
    ''' </summary>
    Friend Function ErrorCheck() As String
        m_err = New clstaoError
        Dim msg As String = ""
        For kaino As Integer = m_kaisuu To m_minkai Step -1
            msg = ErrorCheck(kaino)
        Next

        Return msg
    End Function

    Friend Function ErrorCheck(ByVal kaino As Integer) As String
        If m_err Is Nothing Then
            m_err = New clstaoError
        End If
        For gindex As Integer = 0 To m_gerdcount - 1
            If g_gerd(kaino, gindex).Pos1.X = 0 Then Exit For
            ErrorCheck(kaino, gindex)
        Next
        Dim retstr As String = m_err.AllErrorMsg
        Return retstr
    End Function
    ''' <summary>
    ''' Uses the fixed limit 1.0, not m_checkmaxratio. A span can add two errors, one for strength
    ''' and one for deflection.
    ''' </summary>
    Private Sub ErrorCheck(ByVal kaino As Integer, ByVal gerdindex As Integer)
        Dim kai As Integer = kaino - m_minkai

        Dim sp As ArrayList = m_calcdata(kai, gerdindex).spandata
        Dim spann As Integer = sp.Count - 1
        Dim gs As GerdSpan
        For spanindex As Integer = 0 To spann
            gs = CType(sp(spanindex), GerdSpan)
            If gs.spanratio.maxratio > 1.0 Then
                ErrSet(kaino, gerdindex + 1, gs.spanratio)
            End If
            If gs.deltaratio.maxratio > 1.0 Then
                ErrSet(kaino, gerdindex + 1, gs.deltaratio)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Example: storey index 1, girder 5, bending gives "2 F 梁番号 = 5：" + combination name +
    ''' "の曲げモーメント で検定比が 1 を超えている".
    ''' </summary>
    Private Sub ErrSet(ByVal kaino As Integer, ByVal gno As Integer, ByVal ratio As SpanStress)
        If m_err Is Nothing Then Exit Sub
        Dim errmsg As String = (kaino + 1).ToString & _
                               " F 梁番号 = " & gno.ToString & "：" & _
                               GerdStressName(ratio.maxcalctype)
        Select Case ratio.maxstress
            Case StressType.Moment
                errmsg += "の曲げモーメント"
            Case StressType.Shear
                errmsg += "のせん断力"
            Case StressType.Delta
                errmsg += "のたわみ"


        End Select
        errmsg += " で検定比が 1 を超えている"
        Dim err As New clstaoError.taoErr
        err.errtype = clstaoError.ERRTYPE.FATALERR
        err.errcommand = "梁断面算定"
        err.errmsg = errmsg
        m_err.ErrorSet(err)
    End Sub

    ''' <summary>
    ''' 0-based girder indexes with at least one span over 1 in either record, each listed once.
    ''' </summary>
    Friend Function NGgnoList(ByVal kaino As Integer) As ArrayList
        Dim retarr As New ArrayList
        Dim kai As Integer = kaino - m_minkai

        For index As Integer = 0 To g_gerd.GetLength(1) - 1
            If g_gerd(kaino, index).Pos1.X = 0 Then Exit For
            Dim sp As ArrayList = m_calcdata(kai, index).spandata
            For c1 As Integer = 0 To sp.Count - 1
                Dim gs As GerdSpan = CType(sp(c1), GerdSpan)
                If gs.spanratio.maxratio > 1 Or gs.deltaratio.maxratio > 1 Then
                    retarr.Add(index)
                    Exit For
                End If
            Next
        Next
        Return retarr
    End Function

    Friend Sub MaterialRegstory()
        For kaino As Integer = 1 To g_totalkaisuu
            MaterialRegstory(kaino)
        Next
    End Sub

    ''' <summary>
    ''' Writes the species back, widens B when calcb is larger and deepens C when calcd is larger.
    ''' Otherwise C is rewritten with its own value. Both branches set regis, so any storey with at
    ''' least one girder marks the project modified.
    ''' </summary>
    Private Sub MaterialRegstory(ByVal kaino As Integer)
        Dim kai As Integer = kaino - m_minkai
        Dim gmaterial As GerdMaterial
        Dim calcb, saveb As Integer
        Dim calcd, saved As Integer
        Dim regis As Boolean = False
        For gindex As Integer = 0 To g_gerd.GetLength(1) - 1
            If g_gerd(kaino, gindex).Pos1.X = 0 Then Exit For
            gmaterial = m_material(kai, gindex)
            saveb = CInt(g_gerd(kaino, gindex).A)
            If saveb <> gmaterial.jyusyu Then g_gerd(kaino, gindex).A = gmaterial.jyusyu
            calcb = CInt(g_gerd(kaino, gindex).B)
            If gmaterial.calcb > 0 Then
                If gmaterial.calcb > calcb Then
                    g_gerd(kaino, gindex).B = gmaterial.calcb
                End If
            End If
            saved = CInt(g_gerd(kaino, gindex).C)
            calcd = gmaterial.calcd
            If calcd > 0 AndAlso calcd > saved Then
                g_gerd(kaino, gindex).C = calcd
                regis = True
            Else
                g_gerd(kaino, gindex).C = saved
                regis = True
            End If
        Next
        If regis Then g_appdata.g_modify = True
    End Sub

    ''' <summary>
    ''' The storey range is fixed here, so a change to the storey count needs a new instance.
    ''' </summary>
    Public Sub New()
        m_kaisuu = g_totalkaisuu
        m_minkai = WoodStartKai()
    End Sub


    ''' <summary>
    ''' Order: size arrays, build spans, read the record files, add horizontal then vertical column
    ''' loads, build the combinations, create the solver, apply the loss settings, then GetAZI(105)
    ''' to reset the section cache. g_gerdzloss 3 turns every loss off.
    ''' </summary>
    Friend Sub Init()
        m_gerdcount = g_gerd.GetLength(1)
        ReDim m_calcdata(m_kaisuu - m_minkai, m_gerdcount - 1)
        ReDim m_material(m_kaisuu - m_minkai, m_gerdcount - 1)
        GerdSpanSet()
        PnnDataRead()
        EnPSet()
        ColmNSet()
        ProjectCalcType()
        clscmq = New clstaocmq
        If g_appdata.g_gerdzloss = 3 Then
            m_gerdlossneda = 0
            m_gerdlossari = 0
            m_gerdlosshozo = 0
            m_gerdloss = 0
        Else
            m_gerdloss = 1
            m_gerdlossneda = g_appdata.g_gerdlossneda
            m_gerdlossari = g_appdata.g_gerdlossari
            m_gerdlosshozo = g_appdata.g_gerdlosshozo
        End If

        GetAZI(105)
    End Sub

#Region " IDisposable Support "
    Private disposedValue As Boolean ' 重複する呼び出しを検出するには

    ''' <summary>
    ''' Nothing is released. It only records that disposal has run.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If

        End If
        Me.disposedValue = True
    End Sub

#End Region
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        ' Stops the finalizer from running for an instance that has already been disposed.
        GC.SuppressFinalize(Me)
    End Sub

End Class
