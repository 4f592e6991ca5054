Option Compare Text
Imports TAOWOOD4.taowood4
Imports zenteNix
Partial Public Module taowood4
    Public Structure TaoColm   '
        '=============================================================
        '   保存データ       ファイルへ（カンマ区切り）
        '=============================================================
        '
        Public Pos As PointF    '位置XY
        Public A As Single
        Public B As Single
        Public C As Single
        Public D As Single
        Public Zone As Integer    '
        ''' <summary>
        ''' Kanamono is left out of SaveData, MemberProp and PropSet, so it is neither saved nor
        ''' copied through the property array.
        ''' </summary>
        Public kanamono As String       '金物No
        '
        Public Function SaveData() As String
            '
            Dim data As String = PosData() & "," & A & ","
            ' The text order is X, Y, A, B, C, D, Zone: seven comma-separated fields. Kanamono is
            ' not written. A to D use the default Single-to-String conversion rather than the
            ' fixed four-decimal format that PosData applies to the position.
            data = data & B & "," & C & "," & D
            '
            data = data & "," & CStr(Zone)
            Return data
            '
        End Function
        '
        Public Function PosData() As String
            ' Each coordinate is rounded to four decimals, so (1.5, 2) gives "1.5000,2.0000".
            ' ToString with no provider follows the current culture's decimal separator.
            Dim data As String = Pos.X.ToString("0.0000") & "," & Pos.Y.ToString("0.0000")
            Return data
            '
        End Function
        Public Function MemberProp() As Single()
            ' Zone passes through as Single, and PropSet turns it back with CInt.
            Return {A, B, C, D, Zone}
        End Function
        ''' <summary>
        ''' prop must hold at least five values in MemberProp order, or indexing fails. The fifth
        ''' value goes back to Zone through CInt, which rounds it.
        ''' </summary>
        Public Sub PropSet(ByVal prop As Single())
            A = prop(0)
            B = prop(1)
            C = prop(2)
            D = prop(3)
            Zone = CInt(prop(4))
        End Sub
    End Structure

    ''' <summary>
    ''' A two-corner member with six values. Its SaveData writes Pos1.X, Pos1.Y, Pos2.X, Pos2.Y, A
    ''' to F, then Zone, for eleven comma-separated fields.
    ''' </summary>
    Public Structure TaoLoadMember
        '
        '=============================================================
        '   保存データ       ファイルへ（カンマ区切り）
        '=============================================================
        Public Pos1 As PointF
        Public Pos2 As PointF
        Public A As Single
        Public B As Single
        Public C As Single
        Public D As Single
        Public E As Single
        Public F As Single
        Public Zone As Integer    '
        '
        Public Function SaveData() As String
            '
            Dim data As String = PosData() & ","
            data = data & A & "," & B & "," & C & ","
            data = data & D & "," & E & "," & F
            '
            data = data & "," & CStr(Zone)
            Return data
            '
        End Function
        '
        Public Function PosData() As String
            Dim data As String = Pos1.X.ToString("0.0000") & "," & Pos1.Y.ToString("0.0000") & ","
            data = data & Pos2.X.ToString("0.0000") & "," & Pos2.Y.ToString("0.0000")
            Return data
            '
        End Function
        '
        Public Function CenterPos() As PointF
            Dim pos As PointF
            ' This is the midpoint of the two corners. For example, Pos1 (0, 0) and Pos2 (4, 2)
            ' give (2, 1).
            pos.X = (Pos1.X + Pos2.X) / 2
            pos.Y = (Pos1.Y + Pos2.Y) / 2
            Return pos
        End Function
        '
        Public Function Area() As Single
            Dim w As Single = Pos2.X - Pos1.X
            Dim h As Single = Pos2.Y - Pos1.Y
            ' Taking the absolute value makes the area independent of corner order. For example,
            ' (0, 0) and (2, -3) give w 2 and h -3, whose product is -6, so w becomes 6 before
            ' To45Adust is applied with 4.
            w = Math.Abs(w * h)
            Return To45Adust(w, 4)
        End Function
        Public Function MemberProp() As Single()
            ' The values come back in the order PropSet reads them. Zone widens to Single here.
            Return {A, B, C, D, E, F, Zone}
        End Function
        ''' <summary>
        ''' prop needs at least seven values in MemberProp order. CInt rounds Zone, with halves
        ''' going to the even number.
        ''' </summary>
        Public Sub PropSet(ByVal prop As Single())
            A = prop(0)
            B = prop(1)
            C = prop(2)
            D = prop(3)
            E = prop(4)
            F = prop(5)
            Zone = CInt(prop(6))
        End Sub
        Public Sub PosSet(ByVal p1 As PointF, ByVal p2 As PointF)
            Pos1 = p1
            Pos2 = p2
        End Sub
        '
        Public Function Length() As Single
            ' This depends only on the two corner points. A to F and Zone play no part.
            Length = PointPointLength(Pos1, Pos2)
        End Function
    End Structure
    '
    Public Structure TaoRectMember
        '
        '=============================================================
        '   保存データ       ファイルへ（カンマ区切り）
        '=============================================================
        Public Pos1 As PointF
        Public Pos2 As PointF
        Public A As Single
        Public B As Single
        Public C As Single
        Public D As Single
        Public E As Single
        Public F As Single
        Public Zone As Integer    '
        '
        '
        Public Function SaveData() As String
            '
            Dim data As String = PosData() & ","
            ' The field layout and order match TaoLoadMember.SaveData exactly: four coordinates, A
            ' to F, then Zone.
            data = data & A & "," & B & "," & C & ","
            data = data & D & "," & E & "," & F
            '
            data = data & "," & CStr(Zone)
            Return data
            '
        End Function
        '
        Public Function PosData() As String
            Dim data As String = Pos1.X.ToString("0.0000") & "," & Pos1.Y.ToString("0.0000") & ","
            data = data & Pos2.X.ToString("0.0000") & "," & Pos2.Y.ToString("0.0000")
            Return data
            '
        End Function
        '
        Public Function CenterPos() As PointF
            Dim pos As PointF
            pos.X = (Pos1.X + Pos2.X) / 2
            pos.Y = (Pos1.Y + Pos2.Y) / 2
            Return pos
        End Function
        '
        Public Function Area() As Single
            Dim w As Single = Pos2.X - Pos1.X
            Dim h As Single = Pos2.Y - Pos1.Y
            w = Math.Abs(w * h)
            ' This uses the same corner-order-independent product as TaoLoadMember.Area, then the
            ' same To45Adust call with 4.
            Return To45Adust(w, 4)
        End Function
        Public Function MemberProp() As Single()
            Return {A, B, C, D, E, F, Zone}
        End Function
        Public Sub PropSet(ByVal prop As Single())
            A = prop(0)
            B = prop(1)
            C = prop(2)
            D = prop(3)
            E = prop(4)
            F = prop(5)
            Zone = CInt(prop(6))
        End Sub
        Public Sub PosSet(ByVal p1 As PointF, ByVal p2 As PointF)
            Pos1 = p1
            Pos2 = p2
        End Sub
        '
    End Structure
    '
    Public Structure TaoPolyLoad
        '
        '=============================================================
        '   保存データ       ファイルへ（カンマ区切り）
        '=============================================================

        Public pos() As PointF   '頂点　
        ''' <summary>
        ''' Z is meant to hold one value per vertex of pos. PosData reconciles any length mismatch
        ''' when it writes.
        ''' </summary>
        Public Z() As Single            '頂点位置Z値
        Public A As Single
        Public B As Single
        Public C As Single
        Public D As Single
        Public E As Single
        Public F As Single
        '
        Public Area As Single
        ''' <summary>
        ''' Nothing in this structure computes Area, Gx or Gy. SaveData writes whatever values were
        ''' last assigned, and Clone copies them.
        ''' </summary>
        Public Gx As Single     '重心
        Public Gy As Single
        Public Zone As Integer  '                                       
        '
        Public Function SaveData() As String
            Dim data As String = ""
            ' The header is Area, Gx, Gy, A to F and Zone, all comma-separated. The X, Y and Z
            ' vertex lists follow, with the values inside each list joined by ";".
            data = data & Area & "," & Gx & "," & Gy & ","
            data = data & A & "," & B & "," & C & ","
            data = data & D & "," & E & "," & F & ","
            data = data & Zone & ","
            Dim ps As String = PosData()
            If ps = "" Then Return ps
            data = data & ps
            ' Trim strips leading and trailing spaces only. It leaves commas and semicolons in
            ' place.
            Return Trim(data)
            '
        End Function
        '
        Public Function PosData() As String
            ' pos must be set. An empty pos writes empty X, Y and Z lists.
            Dim lastindex As Integer = pos.Length - 1
            Dim data As String = ""
            Dim cx(lastindex) As String
            Dim cy(lastindex) As String
            ' The X and Y of each vertex are formatted to four decimals in separate arrays. That
            ' way each axis becomes one ";"-joined field.
            For ii As Integer = 0 To lastindex
                cx(ii) = pos(ii).X.ToString("0.0000")
                cy(ii) = pos(ii).Y.ToString("0.0000")
            Next
            '--配列間が「,」区切り。dataset全データが「,」区切り---
            data = data & Join(cx, ";") & ","
            data = data & Join(cy, ";") & ","
            ' A missing Z is allocated as zeros, but the text written holds empty entries. Three
            ' vertices write ";;".
            If Z Is Nothing Then
                ' This ReDim replaces the instance's own Z field. A later PosData call therefore
                ' takes the matching-length branch and writes "0;0;0" for three vertices, not
                ' ";;".
                ReDim Z(lastindex)
                Dim z2(lastindex) As String
                data = data & Join(z2, ";")
            ElseIf pos.Length <> Z.Length Then
                ' zarr starts as a reference to Z. ReDim Preserve then gives zarr a new array, so
                ' Z itself keeps its length. With three vertices, a five-value Z passes its first
                ' three values, and a two-value Z passes both plus a zero for the third.
                Dim zarr As Single() = Z
                ReDim Preserve zarr(pos.Length - 1)
                data = data & SingleArr2String(zarr, ";")
            Else
                ' When Z is the same length as pos, it is written as-is with ";" between the
                ' values.
                data = data & SingleArr2String(Z, ";")
            End If
            Return data
        End Function
        '
        Public Function MemberProp() As Single()
            ' These values are in the order PropSet expects. Area, Gx, Gy and the vertices are not
            ' included.
            Return {A, B, C, D, E, F, Zone}
        End Function
        Public Sub PropSet(ByVal prop As Single())
            A = prop(0)
            B = prop(1)
            C = prop(2)
            D = prop(3)
            E = prop(4)
            F = prop(5)
            ' prop needs at least seven values. The seventh is rounded back to Zone by CInt.
            Zone = CInt(prop(6))
        End Sub
        Public Sub PosSet(ByVal p As PointF())
            ' Only the array reference is stored, so later changes to the caller's array show here
            ' too. Z is not resized to match; PosData and Clone deal with that.
            pos = p
        End Sub
        ''' <summary>
        ''' The clone gets its own pos and Z arrays, so edits to it do not reach this instance. A
        ''' missing Z is first created here as zeros.
        ''' </summary>
        Public Function Clone() As TaoPolyLoad
            Dim p As New TaoPolyLoad
            ' Without pos, a blank structure is returned and no properties are copied.
            If pos Is Nothing Then Return p
            ' PointF is a value type, so this copy of the array shares no vertex data with the
            ' original.
            p.pos = pos.Clone
            If Z Is Nothing Then ReDim Z(pos.Length - 1)
            p.Z = Z.Clone
            p.Area = Area
            p.Gx = Gx
            p.Gy = Gy
            p.A = A
            p.B = B
            p.C = C
            p.D = D
            p.E = E
            p.F = F
            p.Zone = Zone
            Return p
        End Function
    End Structure

    Partial Public Structure TaoCeiling
        ''' <summary>
        ''' The ceiling's text form is just its Name value, with nothing else appended.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Name
        End Function

    End Structure
End Module
