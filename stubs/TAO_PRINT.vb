' Stand-in for TAO_PRINT, the maker's print library (TAO_PRINT.TAOPrint), which can't be had.
' Written from the program's calls only (taowood4print*.vb, dorlenexprint.vb, the calculation
' classes and FRMOPTION.vb): the members they call, with the signatures they call them with.
' Every output call is recorded on the current page; TAO_EndDoc shows the recorded pages in a
' System.Drawing.Printing preview, from which the user may print.
'
' Units: millimetres throughout (positions, sizes, pen widths, arrow sizes, margins); font sizes
' are points. Positions are measured from the top-left corner of the printable area (inside the
' margins), and tao_CurrentY runs from 0 at its top down to tao_PrintableHeight.
Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Drawing.Text

Namespace TAO_PRINT

    Public Class TAOPrint

        ''' <summary>線種。名前の無い値（表の罫線に使う 9 など）は実線で引く。</summary>
        Public Enum taoLineStyle
            tao_solid = 0
            Dash = 1
            taoStDot = 2
            taoOCHIBA = 3
            taoLSconstruction = 4
            taoLSkaigata = 5
            Solid = 6
            FULL_SOLID = 7
        End Enum

        ''' <summary>ペン。-1（名前なし、既定）は現在のペン、Normal は黒ペン、他は taoPenSolid で設定したペン。</summary>
        Public Enum taoPenMode
            Normal = 0
            taoPset = 1
            ColorCopy = 2
            taoSolid = 3
        End Enum

        ''' <summary>改ページ時に線種・ペン・フォントを初期値に戻すか。0（既定）は戻さない。</summary>
        Public Enum taoStylePropInit
            taoInit = 1
            NoInit = 2
        End Enum

        ''' <summary>塗りつぶしのブラシ（taoHatchBrush で設定したハッチ）。</summary>
        Public Enum taoBrushMode
            HatchBrush = 1
        End Enum

        ''' <summary>プレビューの画面が閉じられたとき。</summary>
        Public Event PreviewClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)

        Private Const PAPER_WIDTH As Single = 210.0F    'A4 縦 (mm)
        Private Const PAPER_HEIGHT As Single = 297.0F
        Private Const DEFAULT_FONTSIZE As Single = 9.0F
        Private Const DEFAULT_PENWIDTH As Single = 0.2F
        Private Const FURNITURE_FONTSIZE As Single = 9.0F
        Private Const MARK_FONTSIZE As Single = 60.0F

        Private Class PageRec
            Public Ops As New List(Of Action(Of Graphics))
            Public Texts As New List(Of String)
        End Class

        Private Class ContentItem
            Public Title As String
            Public Order As Integer
            Public Page As Integer
        End Class

        Private m_left As Single = 20.0F
        Private m_top As Single = 17.0F
        Private m_right As Single = 10.0F
        Private m_bottom As Single = 10.0F

        Private m_currenty As Single = 0
        Private m_formfontsize As Single = DEFAULT_FONTSIZE
        Private m_fontsize As Single = DEFAULT_FONTSIZE
        Private m_fontstyle As FontStyle = FontStyle.Regular
        Private m_penwidth As Single = DEFAULT_PENWIDTH
        Private m_pencolor As Color = Color.Black
        Private m_linestyle As DashStyle = DashStyle.Solid
        Private m_dashpattern As Single() = Nothing
        Private m_arrowwidth As Single = 1.5F
        Private m_arrowheight As Single = 2.5F
        Private m_hatchstyle As HatchStyle = HatchStyle.BackwardDiagonal
        Private m_hatchfore As Color = Color.Black
        Private m_hatchback As Color = Color.Transparent

        Private m_headertext As String = ""
        Private m_footertext As String = ""
        Private m_headerstyle As Integer = 0
        Private m_headeralignx As StringAlignment = StringAlignment.Near
        Private m_rogofile As String = ""
        Private m_rogosize As Size = Size.Empty

        Private m_docname As String = ""
        Private m_mark As String = ""
        Private m_printername As String = ""
        Private m_pages As New List(Of PageRec)
        Private m_page As New PageRec
        Private m_contents As New List(Of ContentItem)

        Private Shared s_measure As Graphics
        Private Shared s_fontname As String

#Region "ページと位置"
        Public ReadOnly Property tao_PrintableWidth As Single
            Get
                Return PAPER_WIDTH - m_left - m_right
            End Get
        End Property

        Public ReadOnly Property tao_PrintableHeight As Single
            Get
                Return PAPER_HEIGHT - m_top - m_bottom
            End Get
        End Property

        Public Property tao_CurrentY As Single
            Get
                Return m_currenty
            End Get
            Set(value As Single)
                m_currenty = value
            End Set
        End Property

        ''' <summary>現在の Y 位置を dy 進め、新しい Y 位置を返す。</summary>
        Public Function taoCurrentYadd(ByVal dy As Single) As Single
            m_currenty += dy
            Return m_currenty
        End Function

        Public Sub TAO_MarginSet(ByVal left As Single, ByVal top As Single, ByVal right As Single, ByVal bottom As Single)
            m_left = left
            m_top = top
            m_right = right
            m_bottom = bottom
        End Sub

        ''' <summary>
        ''' 印刷文書を始める。document の "&amp;O" より後ろは未登録の印（各ページに重ねて印刷する）。
        ''' 返り値は文書の最初のページ番号（0 から）。
        ''' </summary>
        Public Function TAO_StartDoc(ByVal document As String, ByVal printername As String) As Integer
            If document Is Nothing Then document = ""
            Dim i As Integer = document.IndexOf("&O")
            If i >= 0 Then
                m_docname = document.Substring(0, i)
                m_mark = document.Substring(i + 2)
            Else
                m_docname = document
                m_mark = ""
            End If
            m_printername = If(printername, "")
            m_pages = New List(Of PageRec)
            m_page = New PageRec
            m_contents = New List(Of ContentItem)
            m_currenty = 0
            Return 0
        End Function

        ''' <summary>ページを終える。何も描いていないページは残さない。</summary>
        Public Sub TAO_EndPage(Optional ByVal init As taoStylePropInit = 0)
            If m_page.Ops.Count > 0 Then
                m_pages.Add(m_page)
                m_page = New PageRec
            End If
            m_currenty = 0
            If init = taoStylePropInit.taoInit Then
                m_fontsize = m_formfontsize
                m_fontstyle = FontStyle.Regular
                m_penwidth = DEFAULT_PENWIDTH
                m_pencolor = Color.Black
                m_linestyle = DashStyle.Solid
                m_dashpattern = Nothing
            End If
        End Sub

        ''' <summary>目次に項目を加え、その項目のページ番号を返す。</summary>
        Public Function TAO_Contents(ByVal title As String, ByVal order As Integer) As Integer
            Dim c As New ContentItem
            c.Title = If(title, "")
            c.Order = order
            c.Page = m_pages.Count + 1
            m_contents.Add(c)
            Return c.Page
        End Function

        ''' <summary>
        ''' 文書を終え、記録したページをプレビューに表示する（目次項目があれば最後に目次のページを付ける）。
        ''' プレビューから印刷できる。プレビューが閉じられると PreviewClosed が起きる。
        ''' </summary>
        Public Sub TAO_EndDoc(Optional ByVal owner As Form = Nothing)
            TAO_EndPage(0)
            If m_contents.Count > 0 Then ContentsPageOut()

            Dim render As Action(Of Graphics, Integer) = PageRenderer()
            Dim doc As PrintDocument = MakeDocument(render, m_pages.Count)
            Dim dlg As New PrintPreviewDialog
            dlg.Document = doc
            NoPrinterPreviewSet(dlg, doc, render, m_pages.Count)
            dlg.Text = m_docname
            dlg.Width = 900
            dlg.Height = 1000
            dlg.StartPosition = FormStartPosition.CenterScreen
            AddHandler dlg.FormClosed, Sub(s As Object, e As FormClosedEventArgs)
                                           doc.Dispose()
                                           RaiseEvent PreviewClosed(Me, e)
                                       End Sub
            If owner IsNot Nothing Then
                dlg.Show(owner)
            Else
                dlg.Show()
            End If
        End Sub

        ''' <summary>終えたページごとの文字列（本文、ヘッダー、フッター、未登録の印）。プレビューはこれを描く。</summary>
        Public ReadOnly Property Pages As ReadOnlyCollection(Of String())
            Get
                Dim list As New List(Of String())
                For i As Integer = 0 To m_pages.Count - 1
                    Dim st As New List(Of String)(m_pages(i).Texts)
                    st.AddRange(FurnitureTexts(i + 1, m_pages.Count))
                    list.Add(st.ToArray)
                Next
                Return list.AsReadOnly
            End Get
        End Property

        Private Sub ContentsPageOut()
            Dim items As New List(Of ContentItem)(m_contents)
            Dim x As Single = tao_PrintableWidth
            Dim y As Single = TAO_String("目　次", x / 2, 0, StringAlignment.Center)
            y += 5
            Dim lh As Single = taoTextHeight("0")
            For Each c As ContentItem In items
                If y + lh > tao_PrintableHeight Then
                    TAO_EndPage(0)
                    y = 0
                End If
                Dim indent As Single = Math.Max(c.Order, 0) * 5.0F
                TAO_String(c.Title, 10 + indent, y, StringAlignment.Near, StringAlignment.Near, 0, False)
                y = TAO_String(c.Page.ToString, x - 10, y, StringAlignment.Far)
            Next
            TAO_EndPage(0)
        End Sub
#End Region

#Region "ヘッダー・フッター"
        Public Property tao_HeaderText As String
            Get
                Return m_headertext
            End Get
            Set(value As String)
                m_headertext = If(value, "")
            End Set
        End Property

        ''' <summary>フッター。&amp;P はページ番号、&amp;T は総ページ数に置き換える。</summary>
        Public Property tao_FooterText As String
            Get
                Return m_footertext
            End Get
            Set(value As String)
                m_footertext = If(value, "")
            End Set
        End Property

        ''' <summary>ヘッダー文字のスタイル（FontStyle の値。1 = 太字）。</summary>
        Public Property tao_HeaderStyle As Integer
            Get
                Return m_headerstyle
            End Get
            Set(value As Integer)
                m_headerstyle = value
            End Set
        End Property

        Public Property tao_HeaderAlignX As StringAlignment
            Get
                Return m_headeralignx
            End Get
            Set(value As StringAlignment)
                m_headeralignx = value
            End Set
        End Property

        ''' <summary>ヘッダー左端に印刷するロゴの画像ファイル。</summary>
        Public Property tao_RogoFile As String
            Get
                Return m_rogofile
            End Get
            Set(value As String)
                m_rogofile = If(value, "")
            End Set
        End Property

        ''' <summary>ロゴの大きさ (mm)。未設定なら高さ 8mm で縦横比を保つ。</summary>
        Public Property tao_RogoSize As Size
            Get
                Return m_rogosize
            End Get
            Set(value As Size)
                m_rogosize = value
            End Set
        End Property

        Private Function Replacecodes(ByVal s As String, ByVal page As Integer, ByVal total As Integer) As String
            Return s.Replace("&P", page.ToString).Replace("&T", total.ToString)
        End Function

        Private Function FurnitureTexts(ByVal page As Integer, ByVal total As Integer) As List(Of String)
            Dim st As New List(Of String)
            If m_headertext <> "" Then st.Add(Replacecodes(m_headertext, page, total))
            If m_footertext <> "" Then st.Add(Replacecodes(m_footertext, page, total))
            If m_mark <> "" Then st.Add(m_mark)
            Return st
        End Function

        ''' <summary>ヘッダー・ロゴ・フッター・未登録の印を用紙座標 (mm) で描く。</summary>
        Private Sub FurnitureDraw(ByVal g As Graphics, ByVal page As Integer, ByVal total As Integer,
                                  ByVal header As String, ByVal footer As String, ByVal mark As String,
                                  ByVal headerstyle As Integer, ByVal headeralign As StringAlignment,
                                  ByVal rogo As Image, ByVal rogosize As Size,
                                  ByVal left As Single, ByVal top As Single, ByVal right As Single, ByVal bottom As Single)
            Dim hy As Single = top - 2.0F
            If rogo IsNot Nothing Then
                Dim h As Single = If(rogosize.Height > 0, rogosize.Height, 8.0F)
                Dim w As Single = If(rogosize.Width > 0, rogosize.Width, h * rogo.Width / Math.Max(rogo.Height, 1))
                g.DrawImage(rogo, New RectangleF(left, hy - h, w, h))
            End If
            If header <> "" Then
                Using fnt As New Font(FontName, FURNITURE_FONTSIZE, CType(headerstyle, FontStyle), GraphicsUnit.Point)
                    Dim x As Single = left
                    If headeralign = StringAlignment.Center Then x = (left + PAPER_WIDTH - right) / 2
                    If headeralign = StringAlignment.Far Then x = PAPER_WIDTH - right
                    DrawText(g, Replacecodes(header, page, total), fnt, Brushes.Black, x, hy, headeralign, StringAlignment.Far, 0)
                End Using
            End If
            If footer <> "" Then
                Using fnt As New Font(FontName, FURNITURE_FONTSIZE, FontStyle.Regular, GraphicsUnit.Point)
                    DrawText(g, Replacecodes(footer, page, total), fnt, Brushes.Black, (left + PAPER_WIDTH - right) / 2,
                             PAPER_HEIGHT - bottom + 2.0F, StringAlignment.Center, StringAlignment.Near, 0)
                End Using
            End If
            If mark <> "" Then
                Using fnt As New Font(FontName, MARK_FONTSIZE, FontStyle.Bold, GraphicsUnit.Point)
                    Using br As New SolidBrush(Color.FromArgb(70, Color.Gray))
                        DrawText(g, mark, fnt, br, PAPER_WIDTH / 2, PAPER_HEIGHT / 2, StringAlignment.Center, StringAlignment.Center, -45)
                    End Using
                End Using
            End If
        End Sub
#End Region

#Region "プレビューと印刷"
        ''' <summary>記録したページ（0 から数える）を用紙座標 (mm) の Graphics に描く処理。</summary>
        Private Function PageRenderer() As Action(Of Graphics, Integer)
            Dim pages As New List(Of PageRec)(m_pages)
            Dim header As String = m_headertext
            Dim footer As String = m_footertext
            Dim mark As String = m_mark
            Dim headerstyle As Integer = m_headerstyle
            Dim headeralign As StringAlignment = m_headeralignx
            Dim rogosize As Size = m_rogosize
            Dim rogo As Image = LoadImage(m_rogofile)
            Dim left As Single = m_left, top As Single = m_top, right As Single = m_right, bottom As Single = m_bottom
            Return Sub(g As Graphics, index As Integer)
                       g.PageUnit = GraphicsUnit.Millimeter
                       g.SmoothingMode = SmoothingMode.AntiAlias
                       g.TextRenderingHint = TextRenderingHint.AntiAlias
                       FurnitureDraw(g, index + 1, pages.Count, header, footer, mark, headerstyle, headeralign,
                                     rogo, rogosize, left, top, right, bottom)
                       g.TranslateTransform(left, top, MatrixOrder.Prepend)
                       For Each op As Action(Of Graphics) In pages(index).Ops
                           op(g)
                       Next
                   End Sub
        End Function

        Private Function MakeDocument(ByVal render As Action(Of Graphics, Integer), ByVal count As Integer) As PrintDocument
            Dim doc As New PrintDocument
            doc.DocumentName = m_docname
            Try
                If m_printername <> "" AndAlso PrinterInstalled(m_printername) Then
                    doc.PrinterSettings.PrinterName = m_printername
                End If
                doc.DefaultPageSettings.PaperSize = New PaperSize("A4", 827, 1169)
                doc.DefaultPageSettings.Landscape = False
            Catch ex As Exception
                ' 印刷機の無い環境では用紙を設定できない（プレビューは NoPrinterPreviewSet で描く）
            End Try
            doc.OriginAtMargins = False

            Dim index As Integer = 0
            AddHandler doc.BeginPrint, Sub(s As Object, e As PrintEventArgs) index = 0
            AddHandler doc.PrintPage,
                Sub(s As Object, e As PrintPageEventArgs)
                    If index < count Then
                        ' 印刷機の描ける範囲の左上が原点なので、用紙の左上へずらす
                        Dim hx As Single = 0, hy As Single = 0
                        Try
                            hx = e.PageSettings.HardMarginX * 0.254F
                            hy = e.PageSettings.HardMarginY * 0.254F
                        Catch ex As Exception
                        End Try
                        e.Graphics.PageUnit = GraphicsUnit.Millimeter
                        e.Graphics.TranslateTransform(-hx, -hy)
                        render(e.Graphics, index)
                    End If
                    index += 1
                    e.HasMorePages = index < count
                End Sub
            Return doc
        End Function

        ''' <summary>
        ''' 印刷機の無い環境でもプレビューできるようにする。標準のプレビューは有効な印刷機が無いと
        ''' ページを作れないので、そのときはページを A4 (100dpi) の画像に描いてプレビュー部品に渡す。
        ''' </summary>
        Private Shared Sub NoPrinterPreviewSet(ByVal dlg As PrintPreviewDialog, ByVal doc As PrintDocument,
                                               ByVal render As Action(Of Graphics, Integer), ByVal count As Integer)
            Try
                If doc.PrinterSettings.IsValid Then Exit Sub
                Dim f As System.Reflection.FieldInfo = GetType(PrintPreviewControl).GetField("page_infos",
                    System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance)
                If f Is Nothing OrElse f.FieldType IsNot GetType(PreviewPageInfo()) Then Exit Sub
                Dim infos(count - 1) As PreviewPageInfo
                For i As Integer = 0 To count - 1
                    Dim bmp As New Bitmap(827, 1169)
                    bmp.SetResolution(100, 100)
                    Using g As Graphics = Graphics.FromImage(bmp)
                        g.Clear(Color.White)
                        render(g, i)
                    End Using
                    infos(i) = New PreviewPageInfo(bmp, New Size(827, 1169))
                Next
                f.SetValue(dlg.PrintPreviewControl, infos)
            Catch ex As Exception
            End Try
        End Sub

        Private Shared Function PrinterInstalled(ByVal name As String) As Boolean
            For Each p As String In PrinterSettings.InstalledPrinters
                If String.Compare(p, name, True) = 0 Then Return True
            Next
            Return False
        End Function

        ''' <summary>既定の印刷機の名前（無ければ空）。</summary>
        Public ReadOnly Property DefaultPrinterName As String
            Get
                Try
                    Dim ps As New PrinterSettings
                    If ps.IsValid Then Return ps.PrinterName
                Catch ex As Exception
                End Try
                Return ""
            End Get
        End Property

        ''' <summary>インストールされている印刷機をコンボボックスに並べ、printername（空なら既定）を選ぶ。</summary>
        Public Sub taoPrinterSet(ByVal cmb As ComboBox, ByVal printername As String)
            cmb.Items.Clear()
            Try
                For Each p As String In PrinterSettings.InstalledPrinters
                    cmb.Items.Add(p)
                Next
            Catch ex As Exception
            End Try
            Dim name As String = If(printername <> "", printername, DefaultPrinterName)
            Dim i As Integer = cmb.FindStringExact(name)
            If i >= 0 Then cmb.SelectedIndex = i
        End Sub
#End Region

#Region "フォントと文字の大きさ"
        ''' <summary>印刷の基本の文字の大きさ (pt)。設定すると現在の大きさもこれになる。</summary>
        Public Property FormFontSize As Single
            Get
                Return m_formfontsize
            End Get
            Set(value As Single)
                If value > 0 Then
                    m_formfontsize = value
                    m_fontsize = value
                End If
            End Set
        End Property

        Public Property tao_FontSize As Single
            Get
                Return m_fontsize
            End Get
            Set(value As Single)
                If value > 0 Then m_fontsize = value
            End Set
        End Property

        Public Property tao_FontStyle As FontStyle
            Get
                Return m_fontstyle
            End Get
            Set(value As FontStyle)
                m_fontstyle = value
            End Set
        End Property

        ''' <summary>日本語の書ける等幅寄りの書体を選ぶ（無ければ既定のサンセリフ）。</summary>
        Private Shared ReadOnly Property FontName As String
            Get
                If s_fontname Is Nothing Then
                    Dim want() As String = {"MS Gothic", "ＭＳ ゴシック", "IPAGothic", "Noto Sans CJK JP",
                                            "TakaoGothic", "VL Gothic", "Droid Sans Fallback"}
                    Dim have As New List(Of String)
                    Using fc As New InstalledFontCollection
                        For Each f As FontFamily In fc.Families
                            have.Add(f.Name)
                        Next
                    End Using
                    s_fontname = FontFamily.GenericSansSerif.Name
                    For Each w As String In want
                        If have.Contains(w) Then
                            s_fontname = w
                            Exit For
                        End If
                    Next
                End If
                Return s_fontname
            End Get
        End Property

        ''' <summary>画面と同じ書体で印刷する（大きさは tao_FontSize のまま）。</summary>
        Public Sub FormFontSet(ByVal fnt As Font)
            If fnt IsNot Nothing Then s_fontname = fnt.FontFamily.Name
        End Sub

        ''' <summary>text を現在の文字で幅 width (mm) に入るところまで切り詰める。</summary>
        Public Function TextWidthCut(ByVal text As String, ByVal width As Single) As String
            Dim t As String = text
            Do While t.Length > 0 AndAlso taoTextSize(t).Width > width
                t = t.Substring(0, t.Length - 1)
            Loop
            Return t
        End Function

        Private Function CurrentFont(Optional ByVal size As Single = 0) As Font
            If size <= 0 Then size = m_fontsize
            Return New Font(FontName, size, m_fontstyle, GraphicsUnit.Point)
        End Function

        Private Shared ReadOnly Property Measure As Graphics
            Get
                If s_measure Is Nothing Then
                    s_measure = Graphics.FromImage(New Bitmap(1, 1))
                    s_measure.PageUnit = GraphicsUnit.Millimeter
                End If
                Return s_measure
            End Get
        End Property

        Private Shared Function MakeFormat(ByVal align As StringAlignment, ByVal linealign As StringAlignment) As StringFormat
            Dim sf As New StringFormat(StringFormat.GenericTypographic)
            sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces Or StringFormatFlags.NoWrap
            sf.Alignment = align
            sf.LineAlignment = linealign
            Return sf
        End Function

        Private Shared Function SplitLines(ByVal text As String) As String()
            Return text.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(CChar(vbLf))
        End Function

        ''' <summary>文字列の幅と高さ (mm)。高さは行数×行の高さ（末尾の改行も 1 行と数える）。</summary>
        Private Shared Function TextSizeOf(ByVal text As String, ByVal fnt As Font) As SizeF
            If text Is Nothing Then text = ""
            Dim lines() As String = SplitLines(text)
            Dim w As Single = 0
            ' Mono's MeasureString answers in pixels whatever the page unit: measure in pixels, turn into mm.
            Measure.PageUnit = GraphicsUnit.Pixel
            Using sf As StringFormat = MakeFormat(StringAlignment.Near, StringAlignment.Near)
                For Each ln As String In lines
                    If ln <> "" Then w = Math.Max(w, Measure.MeasureString(ln, fnt, PointF.Empty, sf).Width * 25.4F / Measure.DpiX)
                Next
            End Using
            Measure.PageUnit = GraphicsUnit.Millimeter
            Return New SizeF(w, lines.Length * fnt.GetHeight(Measure))
        End Function

        Public Function taoTextSize(ByVal text As String) As SizeF
            Using fnt As Font = CurrentFont()
                Return TextSizeOf(text, fnt)
            End Using
        End Function

        Public Sub taoTextSize(ByVal text As String, ByRef width As Single, ByRef height As Single)
            Dim sz As SizeF = taoTextSize(text)
            width = sz.Width
            height = sz.Height
        End Sub

        Public Function Tao_TextSize(ByVal text As String) As SizeF
            Return taoTextSize(text)
        End Function

        Public Function taoTextHeight(ByVal text As String) As Single
            Return taoTextSize(text).Height
        End Function

        Public Function Tao_TextHeight(ByVal text As String) As Single
            Return taoTextSize(text).Height
        End Function

        ''' <summary>幅 width (mm) に入る半角文字の数（全角は 2 と数える長さ）。</summary>
        Public Function taoStringWidthLength(ByVal width As Single) As Integer
            Dim w As Single = taoTextSize(New String("0"c, 100)).Width
            If w <= 0 Then Return 0
            Return CInt(Math.Floor(width * 100 / w))
        End Function

        ''' <summary>text の一番長い行が幅 width (mm) に入る文字の大きさ (pt) を返す（現在の大きさより大きくはしない）。</summary>
        Public Function PrintableFontSizeSet(ByVal text As String, ByVal width As Single) As Single
            Dim size As Single = m_fontsize
            Dim w As Single = taoTextSize(text).Width
            If w > width AndAlso w > 0 Then
                ' 幅は文字の大きさにほぼ比例するので比で縮め、まだはみ出すなら 0.25pt ずつ小さくする
                size = CSng(Math.Floor(size * width / w * 4) / 4)
                Do While size > 1
                    Using fnt As Font = CurrentFont(size)
                        If TextSizeOf(text, fnt).Width <= width Then Exit Do
                    End Using
                    size -= 0.25F
                Loop
            End If
            Return size
        End Function
#End Region

#Region "文字の出力"
        Private Sub AddOp(ByVal op As Action(Of Graphics))
            m_page.Ops.Add(op)
        End Sub

        ''' <summary>文字を (x, y) に置く。揃えは点 (x, y) に対して、angle は度（時計回り）。</summary>
        Private Sub AddText(ByVal text As String, ByVal x As Single, ByVal y As Single,
                            ByVal align As StringAlignment, ByVal linealign As StringAlignment,
                            ByVal angle As Single, ByVal fnt As Font)
            m_page.Texts.Add(text)
            AddOp(Sub(g As Graphics) DrawText(g, text, fnt, Brushes.Black, x, y, align, linealign, angle))
        End Sub

        ''' <summary>点 (x, y) を原点に移して描く（原点以外の点に揃えて描くと位置のずれる環境がある）。</summary>
        Private Shared Sub DrawText(ByVal g As Graphics, ByVal text As String, ByVal fnt As Font, ByVal br As Brush,
                                    ByVal x As Single, ByVal y As Single,
                                    ByVal align As StringAlignment, ByVal linealign As StringAlignment, ByVal angle As Single)
            Dim st As GraphicsState = g.Save()
            g.TranslateTransform(x, y)
            If angle <> 0 Then g.RotateTransform(angle)
            Using sf As StringFormat = MakeFormat(align, linealign)
                g.DrawString(text, fnt, br, PointF.Empty, sf)
            End Using
            g.Restore(st)
        End Sub

        ''' <summary>
        ''' (x, y) に文字を出し、次の行の Y 位置（文字の下端）を返す。現在の Y 位置もそこへ進む。
        ''' y を省くと現在の Y 位置に出す。angle は度（時計回り）。
        ''' </summary>
        Public Function TAO_String(ByVal text As String, Optional ByVal x As Single = 0,
                                   Optional ByVal y As Single = Single.MinValue,
                                   Optional ByVal angle As Single = 0) As Single
            If y = Single.MinValue Then y = m_currenty
            Return TAO_String(text, x, y, StringAlignment.Near, StringAlignment.Near, angle, True)
        End Function

        ''' <summary>
        ''' 点 (x, y) に揃え align（横）、linealign（縦）で文字を出し、文字の下端の Y 位置を返す。
        ''' currentyset が True なら現在の Y 位置をそこへ移し、False なら下へだけ移す（表の行を書いた後で現在の Y を読む呼び出し元がある）。
        ''' </summary>
        Public Function TAO_String(ByVal text As String, ByVal x As Single, ByVal y As Single,
                                   ByVal align As StringAlignment,
                                   Optional ByVal linealign As StringAlignment = StringAlignment.Near,
                                   Optional ByVal angle As Single = 0,
                                   Optional ByVal currentyset As Boolean = True) As Single
            If text Is Nothing Then text = ""
            Dim fnt As Font = CurrentFont()
            Dim h As Single = TextSizeOf(text, fnt).Height
            ' 文章（左上揃え）は下端を越える行を次のページへ送る。ChrW(1) はブロックの区切りで、残りに入らない（1 ページには入る）ブロックは次のページから出す。
            If angle = 0 AndAlso align = StringAlignment.Near AndAlso linealign = StringAlignment.Near AndAlso
               (text.Contains(ChrW(1)) OrElse y + h > tao_PrintableHeight) Then
                For Each blk As String In text.Split(ChrW(1))
                    Dim bh As Single = TextSizeOf(blk, fnt).Height
                    If y > 0 AndAlso y + bh > tao_PrintableHeight AndAlso bh <= tao_PrintableHeight Then TAO_EndPage(0) : y = 0
                    y = TAO_TextOut(blk, x, y)
                Next
                Return y
            End If
            AddText(text, x, y, align, linealign, angle, fnt)
            Dim bottom As Single
            Select Case linealign
                Case StringAlignment.Center
                    bottom = y + h / 2
                Case StringAlignment.Far
                    bottom = y
                Case Else
                    bottom = y + h
            End Select
            If currentyset Then m_currenty = bottom Else m_currenty = Math.Max(m_currenty, bottom)
            Return bottom
        End Function

        ''' <summary>
        ''' 線分 p1-p2 に沿って文字を出す（読める向きにそろえる）。upper が True なら線の上、False なら下。
        ''' align は Near = 始点側、Center = 中点、Far = 終点側。現在の Y 位置は変えない。
        ''' </summary>
        Public Function TAO_String(ByVal text As String, ByVal p1 As PointF, ByVal p2 As PointF,
                                   Optional ByVal upper As Boolean = True,
                                   Optional ByVal align As StringAlignment = StringAlignment.Near) As Single
            If text Is Nothing Then text = ""
            Dim angle As Double = Math.Atan2(p2.Y - p1.Y, p2.X - p1.X) * 180 / Math.PI
            If angle > 90.0001 OrElse angle <= -90.0001 Then
                Dim t As PointF = p1
                p1 = p2
                p2 = t
                angle = Math.Atan2(p2.Y - p1.Y, p2.X - p1.X) * 180 / Math.PI
            End If
            Dim pos As PointF = p1
            If align = StringAlignment.Center Then pos = New PointF((p1.X + p2.X) / 2, (p1.Y + p2.Y) / 2)
            If align = StringAlignment.Far Then pos = p2
            AddText(text, pos.X, pos.Y, align, If(upper, StringAlignment.Far, StringAlignment.Near), CSng(angle), CurrentFont())
            Return m_currenty
        End Function

        ''' <summary>番号 no を半径 r (mm) の円の中に、高さ textheight (mm) の文字で出す。</summary>
        Public Sub TAO_StringNo(ByVal x As Single, ByVal y As Single, ByVal no As Integer,
                                ByVal textheight As Single, ByVal r As Single)
            TAO_Circle(x, y, r)
            Dim pt As Single = textheight / 25.4F * 72.0F
            AddText(no.ToString, x, y, StringAlignment.Center, StringAlignment.Center, 0,
                    New Font(FontName, Math.Max(pt, 1), FontStyle.Regular, GraphicsUnit.Point))
        End Sub

        ''' <summary>文字を現在の Y 位置から行ごとに出し、印刷できる高さを越える行は次のページへ送る。</summary>
        Public Function TAO_TextOut(ByVal text As String, ByVal x As Single) As Single
            Return TAO_TextOut(text, x, m_currenty)
        End Function

        Public Function TAO_TextOut(ByVal text As String, ByVal x As Single, ByVal y As Single) As Single
            If text Is Nothing Then text = ""
            Dim fnt As Font = CurrentFont()
            Dim lh As Single = fnt.GetHeight(Measure)
            For Each ln As String In SplitLines(text)
                If y > 0 AndAlso y + lh > tao_PrintableHeight Then
                    TAO_EndPage(0)
                    y = 0
                End If
                If ln <> "" Then AddText(ln, x, y, StringAlignment.Near, StringAlignment.Near, 0, fnt)
                y += lh
            Next
            m_currenty = y
            Return y
        End Function

        ''' <summary>テキストファイル（シフト JIS）を印刷する。改ページ文字 (FF) で次のページへ。</summary>
        Public Sub TAO_TextFile(ByVal filename As String)
            Dim s As String
            Try
                s = System.IO.File.ReadAllText(filename, System.Text.Encoding.GetEncoding("shift_jis"))
            Catch ex As Exception
                Exit Sub
            End Try
            Dim part() As String = s.Split(ChrW(12))
            For i As Integer = 0 To part.Length - 1
                If i > 0 Then TAO_EndPage(0)
                TAO_TextOut(part(i), 0)
            Next
        End Sub
#End Region

#Region "線と図形"
        Public Property tao_PenWidth As Single
            Get
                Return m_penwidth
            End Get
            Set(value As Single)
                m_penwidth = value
            End Set
        End Property

        Public Property tao_LineStyle As DashStyle
            Get
                Return m_linestyle
            End Get
            Set(value As DashStyle)
                m_linestyle = value
            End Set
        End Property

        ''' <summary>DashStyle.Custom のときの破線の長さの並び（ペン幅に対する比）。</summary>
        Public Property tao_DashPattern As Single()
            Get
                Return m_dashpattern
            End Get
            Set(value As Single())
                m_dashpattern = value
            End Set
        End Property

        ''' <summary>矢じりの幅 (mm)。</summary>
        Public Property tao_ArrowWidth As Single
            Get
                Return m_arrowwidth
            End Get
            Set(value As Single)
                m_arrowwidth = value
            End Set
        End Property

        ''' <summary>矢じりの長さ (mm)。</summary>
        Public Property tao_ArrowHeight As Single
            Get
                Return m_arrowheight
            End Get
            Set(value As Single)
                m_arrowheight = value
            End Set
        End Property

        ''' <summary>ペンを色 color、幅 width (mm)、線種 dash にする。</summary>
        Public Function taoPenSolid(ByVal color As Color, ByVal width As Single,
                                    Optional ByVal dash As DashStyle = DashStyle.Solid) As taoPenMode
            m_pencolor = color
            m_penwidth = width
            m_linestyle = dash
            Return taoPenMode.taoSolid
        End Function

        ''' <summary>ペンを黒にする。</summary>
        Public Function taoPenBlack() As taoPenMode
            m_pencolor = Color.Black
            Return taoPenMode.Normal
        End Function

        ''' <summary>塗りつぶし (TAO_PolygonFill) のハッチを設定する。</summary>
        Public Sub taoHatchBrush(ByVal style As HatchStyle, ByVal forecolor As Color, ByVal backcolor As Color)
            m_hatchstyle = style
            m_hatchfore = forecolor
            m_hatchback = backcolor
        End Sub

        ''' <summary>黒で背景を透かしたハッチ。</summary>
        Public Sub taoHatchBrush(ByVal style As HatchStyle)
            taoHatchBrush(style, Color.Black, Color.Transparent)
        End Sub

        Private Function LineDash(ByVal linestyle As taoLineStyle) As DashStyle
            Select Case linestyle
                Case CType(-1, taoLineStyle)
                    Return m_linestyle
                Case taoLineStyle.Dash
                    Return DashStyle.Dash
                Case taoLineStyle.taoStDot
                    Return DashStyle.Dot
                Case taoLineStyle.taoLSconstruction
                    Return DashStyle.DashDot
                Case taoLineStyle.taoLSkaigata
                    Return DashStyle.DashDotDot
                Case Else
                    Return DashStyle.Solid
            End Select
        End Function

        Private Function MakePen(ByVal penmode As taoPenMode, ByVal linestyle As taoLineStyle) As Pen
            Dim c As Color = If(penmode = taoPenMode.Normal, Color.Black, m_pencolor)
            Dim p As New Pen(c, Math.Max(m_penwidth, 0))
            Dim ds As DashStyle = LineDash(linestyle)
            If ds = DashStyle.Custom Then
                If m_dashpattern IsNot Nothing AndAlso m_dashpattern.Length > 0 Then
                    Try
                        p.DashPattern = CType(m_dashpattern.Clone, Single())
                    Catch ex As Exception
                        p.DashStyle = DashStyle.Dash
                    End Try
                Else
                    p.DashStyle = DashStyle.Dash
                End If
            Else
                p.DashStyle = ds
            End If
            Return p
        End Function

        Public Sub TAO_Line(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single,
                            Optional ByVal penmode As taoPenMode = CType(-1, taoPenMode),
                            Optional ByVal linestyle As taoLineStyle = CType(-1, taoLineStyle))
            Dim p As Pen = MakePen(penmode, linestyle)
            AddOp(Sub(g As Graphics) g.DrawLine(p, x1, y1, x2, y2))
        End Sub

        Public Sub TAO_Line(ByVal p1 As PointF, ByVal p2 As PointF)
            TAO_Line(p1.X, p1.Y, p2.X, p2.Y)
        End Sub

        ''' <summary>四角形。fill が 0 でなければハッチで塗る。</summary>
        Public Sub TAO_Box(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single,
                           Optional ByVal fill As Integer = 0,
                           Optional ByVal penmode As taoPenMode = CType(-1, taoPenMode),
                           Optional ByVal linestyle As taoLineStyle = CType(-1, taoLineStyle))
            Dim r As New RectangleF(Math.Min(x1, x2), Math.Min(y1, y2), Math.Abs(x2 - x1), Math.Abs(y2 - y1))
            Dim p As Pen = MakePen(penmode, linestyle)
            Dim br As Brush = If(fill <> 0, New HatchBrush(m_hatchstyle, m_hatchfore, m_hatchback), Nothing)
            AddOp(Sub(g As Graphics)
                      If br IsNot Nothing Then g.FillRectangle(br, r)
                      g.DrawRectangle(p, r.X, r.Y, r.Width, r.Height)
                  End Sub)
        End Sub

        ''' <summary>中心 (x, y)、半径 r (mm) の円。</summary>
        Public Sub TAO_Circle(ByVal x As Single, ByVal y As Single, ByVal r As Single)
            Dim p As Pen = MakePen(CType(-1, taoPenMode), CType(-1, taoLineStyle))
            AddOp(Sub(g As Graphics) g.DrawEllipse(p, x - r, y - r, r * 2, r * 2))
        End Sub

        Public Sub TAO_Polygon(ByVal pts() As PointF)
            If pts Is Nothing OrElse pts.Length < 2 Then Exit Sub
            Dim pp() As PointF = CType(pts.Clone, PointF())
            Dim p As Pen = MakePen(CType(-1, taoPenMode), CType(-1, taoLineStyle))
            AddOp(Sub(g As Graphics) g.DrawPolygon(p, pp))
        End Sub

        ''' <summary>多角形の内側を taoHatchBrush のハッチで塗る（輪郭は引かない。linejoin は輪郭の角の形）。</summary>
        Public Sub TAO_PolygonFill(ByVal pts() As PointF,
                                   Optional ByVal brushmode As taoBrushMode = taoBrushMode.HatchBrush,
                                   Optional ByVal fillmode As FillMode = FillMode.Alternate,
                                   Optional ByVal linejoin As LineJoin = LineJoin.Miter)
            If pts Is Nothing OrElse pts.Length < 3 Then Exit Sub
            Dim pp() As PointF = CType(pts.Clone, PointF())
            Dim br As New HatchBrush(m_hatchstyle, m_hatchfore, m_hatchback)
            AddOp(Sub(g As Graphics) g.FillPolygon(br, pp, fillmode))
        End Sub

        ''' <summary>矢印つきの線。arrow: 1 = 始点に矢じり、2 = 終点、3 = 両端、それ以外 = 矢じりなし。</summary>
        Public Sub TAO_ArrowLine(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single,
                                 ByVal arrow As Integer,
                                 Optional ByVal penmode As taoPenMode = CType(-1, taoPenMode),
                                 Optional ByVal linestyle As taoLineStyle = CType(-1, taoLineStyle))
            Dim p As Pen = MakePen(penmode, linestyle)
            Dim heads As New List(Of PointF())
            If arrow = 1 OrElse arrow = 3 Then heads.Add(ArrowHead(x2, y2, x1, y1))
            If arrow = 2 OrElse arrow = 3 Then heads.Add(ArrowHead(x1, y1, x2, y2))
            Dim br As New SolidBrush(p.Color)
            AddOp(Sub(g As Graphics)
                      g.DrawLine(p, x1, y1, x2, y2)
                      For Each h As PointF() In heads
                          g.FillPolygon(br, h)
                      Next
                  End Sub)
        End Sub

        Public Sub TAO_ArrowLine(ByVal p1 As PointF, ByVal p2 As PointF, ByVal arrow As Integer)
            TAO_ArrowLine(p1.X, p1.Y, p2.X, p2.Y, arrow)
        End Sub

        ''' <summary>(fx, fy) から (tx, ty) へ向かう線の (tx, ty) 側の矢じり。</summary>
        Private Function ArrowHead(ByVal fx As Single, ByVal fy As Single, ByVal tx As Single, ByVal ty As Single) As PointF()
            Dim len As Double = Math.Sqrt((tx - fx) ^ 2 + (ty - fy) ^ 2)
            If len = 0 Then Return New PointF() {New PointF(tx, ty), New PointF(tx, ty), New PointF(tx, ty)}
            Dim ux As Double = (tx - fx) / len, uy As Double = (ty - fy) / len
            Dim bx As Double = tx - ux * m_arrowheight, by As Double = ty - uy * m_arrowheight
            Dim hw As Double = m_arrowwidth / 2
            Return New PointF() {New PointF(tx, ty),
                                 New PointF(CSng(bx - uy * hw), CSng(by + ux * hw)),
                                 New PointF(CSng(bx + uy * hw), CSng(by - ux * hw))}
        End Function

        ''' <summary>
        ''' xstart～xend, ystart～yend の範囲に間隔 xpitch, ypitch の格子線を引く。
        ''' 最初の線は始点から xoffset, yoffset ずらした位置。
        ''' </summary>
        Public Sub TAO_LineGrid(ByVal xstart As Single, ByVal xend As Single, ByVal ystart As Single, ByVal yend As Single,
                                ByVal xpitch As Single, ByVal ypitch As Single,
                                ByVal xoffset As Single, ByVal yoffset As Single,
                                Optional ByVal penmode As taoPenMode = CType(-1, taoPenMode))
            If xpitch > 0 Then
                Dim x As Single = xstart + xoffset
                Do While x <= xend + 0.0001F
                    TAO_Line(x, ystart, x, yend, penmode)
                    x += xpitch
                Loop
            End If
            If ypitch > 0 Then
                Dim y As Single = ystart + yoffset
                Do While y <= yend + 0.0001F
                    TAO_Line(xstart, y, xend, y, penmode)
                    y += ypitch
                Loop
            End If
        End Sub
#End Region

#Region "画像"
        Private Shared Function LoadImage(ByVal filename As String) As Image
            If filename Is Nothing OrElse filename = "" OrElse Not System.IO.File.Exists(filename) Then Return Nothing
            Try
                Using img As Image = Image.FromFile(filename)
                    Return New Bitmap(img)
                End Using
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>画像ファイルの大きさ（ピクセル）。読めなければ Size.Empty。</summary>
        Public Function ImageSize(ByVal filename As String) As Size
            Dim img As Image = LoadImage(filename)
            If img Is Nothing Then Return Size.Empty
            Dim sz As Size = img.Size
            img.Dispose()
            Return sz
        End Function

        ''' <summary>画像を (x, y) から幅 width、高さ height (mm) に描く。</summary>
        Public Sub TAO_ImageOut(ByVal filename As String, ByVal x As Single, ByVal y As Single,
                                ByVal width As Single, ByVal height As Single)
            Dim img As Image = LoadImage(filename)
            If img Is Nothing Then Exit Sub
            AddOp(Sub(g As Graphics) g.DrawImage(img, New RectangleF(x, y, width, height)))
        End Sub
#End Region

    End Class

End Namespace
