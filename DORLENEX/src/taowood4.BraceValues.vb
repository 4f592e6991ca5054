' Maps a brace code and a bracehoukou code to a single-precision standard value, and reports
' whether any of five Ewall checks holds. The checks run in a fixed order, and the chain stops at
' the first one that returns True.
Imports TAOWOOD4.taowood4
Partial Public Module taowood4

    ''' <summary>
    ''' Brace codes 1 to 5 are recognised. For each, bracehoukou 1 and 2 share one value and 3 gives
    ''' a larger one. Any other code in either argument falls through and returns 0. For example,
    ''' brace 3 with bracehoukou 3 gives 4, and brace 5 gives the same values as brace 1.
    ''' </summary>
    Private Function BraceStanderdValue(ByVal brace As Integer, ByVal bracehoukou As Integer) As Single
        Dim value As Single = 0
        Select Case brace
            Case 1
                If bracehoukou = 1 OrElse bracehoukou = 2 Then
                    value = 1
                ElseIf bracehoukou = 3 Then
                    value = 2
                End If
            Case 2
                If bracehoukou = 1 OrElse bracehoukou = 2 Then
                    value = 1.5
                ElseIf bracehoukou = 3 Then
                    value = 3
                End If
            Case 3
                If bracehoukou = 1 OrElse bracehoukou = 2 Then
                    value = 2
                ElseIf bracehoukou = 3 Then
                    value = 4
                End If
            Case 4
                If bracehoukou = 1 OrElse bracehoukou = 2 Then
                    value = 3
                ElseIf bracehoukou = 3 Then
                    value = 5
                End If
            Case 5
                If bracehoukou = 1 OrElse bracehoukou = 2 Then
                    value = 1
                ElseIf bracehoukou = 3 Then
                    value = 2
                End If
        End Select
        Return value
    End Function

    ''' <summary>
    ''' Each check runs only if every earlier one returned False, so later checks are skipped once
    ''' one succeeds. The result stays at the Boolean default, False, when all five fail.
    ''' </summary>
    Friend Function EwallSpecialExist() As Boolean
        Dim exist As Boolean
        Dim ret As Boolean = EwallOneBraceExist()
        If ret Then
            exist = ret
        Else
            ret = EwallHeightExist()
            If ret Then
                exist = ret
            Else
                ret = Ewall120Exist()
                If ret Then
                    exist = ret
                Else
                    ret = EwallSlantExist()
                    If ret Then
                        exist = ret
                    Else
                        ret = EwallDiagonalExist()
                        If ret Then
                            exist = ret
                        End If
                    End If
                End If
            End If
        End If
        Return exist
    End Function

End Module
