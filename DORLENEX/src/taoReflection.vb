' Produces a readable text listing of an object's runtime type through .NET reflection, with one
' line per member or per property.
Imports System.Reflection

Module taoreflection

    '---------------------------------------------------------------------
    '   クラスのメンバー一覧
    '---------------------------------------------------------------------
    '   obj:    対象のオブジェクト
    '
    '   戻り値: メンバー一覧
    '---------------------------------------------------------------------
    Function GetObjMembers(obj As Object) As String

        'リフレクション・オブジェクト取得
        Dim ty As Type = obj.GetType()

        'メンバー名をすべて取得する
        Dim minf() As MemberInfo = ty.GetMembers(BindingFlags.Instance Or BindingFlags.Static Or
                                                                  BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.GetProperty)

        ' obj must not be Nothing, because GetType is called on it directly. Each line is
        ' MemberType and Name joined by " - " and ended with CRLF, for example "Method -
        ' ToString". The flags cover public and non-public, instance and static members, so
        ' private fields also appear.
        Dim rw = "{0} - {1}" & vbCrLf
        Dim rs As String = ""

        For Each minfs In minf
            rs = rs & String.Format(rw, minfs.MemberType, minfs.Name)
        Next

        Return rs

    End Function
    '---------------------------------------------------------------------
    '   クラスのプロパティ一覧
    '---------------------------------------------------------------------
    '   obj:    対象のオブジェクト
    '
    '   戻り値: プロパティ一覧
    '---------------------------------------------------------------------
    Function GetObjProperties(obj As Object) As String

        'リフレクション・オブジェクト取得
        Dim ty As Type = obj.GetType()

        'メンバー名をすべて取得する
        Dim MemberNames() As PropertyInfo = ty.GetProperties()

        ' GetProperties with no flags returns only public properties, so this list is narrower
        ' than GetObjMembers. Each line gives Name and then PropertyType, and a type with no
        ' public properties returns an empty string.
        Dim r As String = ""

        Dim rd = "{0} - {1}" & vbCrLf

        For Each pi As PropertyInfo In MemberNames
            r = r & String.Format(rd, pi.Name, pi.PropertyType)
        Next

        Return r

    End Function

End Module
