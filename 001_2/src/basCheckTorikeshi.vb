''' <summary>
''' Decides whether a pair of identifier strings belongs to a fixed, hard-coded set, returning 1 for
''' a match and 0 otherwise. The first argument must equal one of two literal values, and only then
''' is the second compared against literal values spread over several separate If blocks. Each block
''' can only raise the result from 0 to 1, so a value needs to appear in just one block to match.
''' The module holds no state and needs no call order.
''' </summary>
Module basCheckTorikeshi

	''' <summary>
	''' Returns an Integer flag rather than a Boolean: 1 when strProceId passes the gate below and
	''' strSinseiNo is listed in any block, else 0. Both arguments are compared whole and exactly,
	''' so a value with padding, spaces or different length never matches.
	''' </summary>
	Function CheckTorikeshi(ByVal strProceId As String, ByVal strSinseiNo As String) As Integer
        ' Any exception raised inside is caught and discarded, and the function then returns
        ' whatever value it held at that moment, either 0 or 1.
        Try
            ' The 0 is set first so that every path that matches nothing, including a strProceId
            ' outside the gate, returns 0; no later line ever assigns 0 again.
            CheckTorikeshi = 0
            ' Gate on the first argument. For example, strProceId "9990000000000003" with
            ' strSinseiNo "4950000020826000" returns 1, but strProceId "9990000000000004" with the
            ' same strSinseiNo returns 0, because none of the lists is consulted.
            If strProceId = "9990000000000003" OrElse strProceId = "9990000000000008" Then
                ' OrElse stops at the first equal value, so the order of entries affects only how
                ' many comparisons run, not the result. A new number can be appended to any of the
                ' blocks with the same effect.
                If strSinseiNo = "4950000020699000" _
                OrElse strSinseiNo = "4950000020698000" _
                OrElse strSinseiNo = "4950000020695000" _
                OrElse strSinseiNo = "4950000020696000" _
                OrElse strSinseiNo = "4950000005861000" _
                OrElse strSinseiNo = "4950000005942000" _
                OrElse strSinseiNo = "4950000005944000" _
                OrElse strSinseiNo = "4950000005947000" _
                OrElse strSinseiNo = "4950000020703000" _
                OrElse strSinseiNo = "4950000020702000" _
                OrElse strSinseiNo = "4950000020704000" _
                OrElse strSinseiNo = "4950000020705000" _
                OrElse strSinseiNo = "4950000020706000" _
                OrElse strSinseiNo = "4950000020707000" _
                OrElse strSinseiNo = "4950000020712000" _
                OrElse strSinseiNo = "4950000020722000" _
                OrElse strSinseiNo = "4950000020715000" _
                OrElse strSinseiNo = "4950000020723000" _
                OrElse strSinseiNo = "4950000020719000" _
                OrElse strSinseiNo = "4950000020720000" _
                OrElse strSinseiNo = "4950000020721000" _
                OrElse strSinseiNo = "4950000020727000" _
                OrElse strSinseiNo = "4950000020717000" _
                OrElse strSinseiNo = "4950000020718000" _
                OrElse strSinseiNo = "4950000020728000" _
                OrElse strSinseiNo = "4950000020724000" _
                OrElse strSinseiNo = "4950000020725000" _
                OrElse strSinseiNo = "4950000020726000" _
                OrElse strSinseiNo = "4950000020161000" _
                OrElse strSinseiNo = "4950000020162000" _
                OrElse strSinseiNo = "4950000020450000" _
                OrElse strSinseiNo = "4950000020790000" _
                OrElse strSinseiNo = "4950000020373000" _
                OrElse strSinseiNo = "4950000020660000" _
                OrElse strSinseiNo = "4950000020789000" _
                OrElse strSinseiNo = "4950000020661000" _
                OrElse strSinseiNo = "4950000020163000" _
                OrElse strSinseiNo = "4950000020665000" _
                OrElse strSinseiNo = "4950000020333000" _
                OrElse strSinseiNo = "4950000020795000" _
                OrElse strSinseiNo = "4950000020334000" _
                OrElse strSinseiNo = "4950000020796000" _
                OrElse strSinseiNo = "4950000020666000" _
                OrElse strSinseiNo = "4950000020797000" _
                OrElse strSinseiNo = "4950000020685000" _
                OrElse strSinseiNo = "4950000020798000" _
                OrElse strSinseiNo = "4950000012453000" _
                OrElse strSinseiNo = "4950000020667000" _
                OrElse strSinseiNo = "4950000020799000" _
                OrElse strSinseiNo = "4950000020662000" _
                OrElse strSinseiNo = "4950000020792000" _
                OrElse strSinseiNo = "4950000020454000" _
                OrElse strSinseiNo = "4950019900001000" _
                OrElse strSinseiNo = "4950019900002000" _
                OrElse strSinseiNo = "4950019900005000" _
                OrElse strSinseiNo = "4950019900006000" _
                OrElse strSinseiNo = "4950019900007000" _
                OrElse strSinseiNo = "4950019900008000" _
                OrElse strSinseiNo = "4950019900009000" _
                OrElse strSinseiNo = "4950019900010000" _
                OrElse strSinseiNo = "4950019900011000" _
                OrElse strSinseiNo = "4950019900012000" _
                OrElse strSinseiNo = "4950019900013000" _
                OrElse strSinseiNo = "4950019900014000" _
                OrElse strSinseiNo = "4950019900015000" _
                OrElse strSinseiNo = "4950019900016000" _
                OrElse strSinseiNo = "4950019900017000" _
                OrElse strSinseiNo = "4950019900018000" _
                OrElse strSinseiNo = "4950019900019000" _
                OrElse strSinseiNo = "4950019900020000" _
                OrElse strSinseiNo = "4950019900021000" _
                OrElse strSinseiNo = "4950019900022000" _
                OrElse strSinseiNo = "4950019900023000" _
                OrElse strSinseiNo = "4950019900024000" _
                OrElse strSinseiNo = "4950019900025000" _
                OrElse strSinseiNo = "4950019900026000" _
                OrElse strSinseiNo = "4950019900027000" _
                OrElse strSinseiNo = "4950019900028000" _
                OrElse strSinseiNo = "4950019900029000" _
                OrElse strSinseiNo = "4950019900030000" _
                OrElse strSinseiNo = "4950019900031000" _
                OrElse strSinseiNo = "4950019900032000" _
                OrElse strSinseiNo = "4950019900033000" _
                OrElse strSinseiNo = "4950019900034000" _
                OrElse strSinseiNo = "4950019900042000" _
                OrElse strSinseiNo = "4950019900045000" _
                OrElse strSinseiNo = "4950019900047000" _
                OrElse strSinseiNo = "4950019900048000" _
                OrElse strSinseiNo = "4950019900066000" _
                OrElse strSinseiNo = "4950019900067000" _
                OrElse strSinseiNo = "4950019900068000" _
                OrElse strSinseiNo = "4950019900069000" _
                OrElse strSinseiNo = "4950019900070000" _
                OrElse strSinseiNo = "4950019900071000" _
                OrElse strSinseiNo = "4950019900072000" _
                Then
                    ' A match here does not end the function: execution still runs through each
                    ' later If block, none of which can change the 1 back.
                    CheckTorikeshi = 1
                End If

                ' The blocks are independent If statements rather than ElseIf branches, so each is
                ' tested in turn whatever the earlier ones found.
                If strSinseiNo = "4950000020826000" _
                OrElse strSinseiNo = "4950000020827000" Then
                    ' Same effect as the first block: a listed number sets the flag to 1.
                    CheckTorikeshi = 1
                End If

                ' These eight values are also repeated in the last block, so each still matches if
                ' removed from only one of the two places.
                If strSinseiNo = "4950000020828000" _
                OrElse strSinseiNo = "4950000020829000" _
                OrElse strSinseiNo = "4950000020830000" _
                OrElse strSinseiNo = "4950000020831000" _
                OrElse strSinseiNo = "4950000020832000" _
                OrElse strSinseiNo = "4950000020833000" _
                OrElse strSinseiNo = "4950000020834000" _
                OrElse strSinseiNo = "4950000020839000" Then
                    ' Sets the flag for any of the eight values above.
                    CheckTorikeshi = 1
                End If

                ' Another independent list whose only effect on a match is to set the result to 1.
                If strSinseiNo = "4950000020840000" _
                OrElse strSinseiNo = "4950000020847000" _
                OrElse strSinseiNo = "4950000020849000" _
                OrElse strSinseiNo = "4950000020853000" _
                OrElse strSinseiNo = "4950000020854000" _
                OrElse strSinseiNo = "4950000020855000" _
                OrElse strSinseiNo = "4950000020856000" _
                OrElse strSinseiNo = "4950000020857000" _
                OrElse strSinseiNo = "4950000020858000" Then
                    ' The flag stays 1 through the remaining blocks, which can only assign 1.
                    CheckTorikeshi = 1
                End If

                ' These values carry a different middle digit run from most other entries, but
                ' they are matched the same way, as whole exact strings.
                If strSinseiNo = "4950008680035000" _
                OrElse strSinseiNo = "4950008680037000" _
                OrElse strSinseiNo = "4950008680046000" _
                OrElse strSinseiNo = "4950008680047000" _
                OrElse strSinseiNo = "4950008680048000" _
                OrElse strSinseiNo = "4950008680049000" _
                OrElse strSinseiNo = "4950008680050000" _
                OrElse strSinseiNo = "4950008680051000" Then
                    ' A match in this list sets the same flag as every other block.
                    CheckTorikeshi = 1
                End If

                ' Several entries here also appear in earlier blocks, such as "4950000020712000"
                ' and "4950000020828000". Removing a number from the accepted set therefore means
                ' deleting it from every block where it occurs.
                If strSinseiNo = "4950000020712000" _
                OrElse strSinseiNo = "4950000020715000" _
                OrElse strSinseiNo = "4950013520826000" _
                OrElse strSinseiNo = "4950013520827000" _
                OrElse strSinseiNo = "4950000020828000" _
                OrElse strSinseiNo = "4950000020829000" _
                OrElse strSinseiNo = "4950000020830000" _
                OrElse strSinseiNo = "4950000020831000" _
                OrElse strSinseiNo = "4950000020832000" _
                OrElse strSinseiNo = "4950000020833000" _
                OrElse strSinseiNo = "4950000020834000" Then
                    ' Last assignment of 1; the function returns the flag as it stands after all
                    ' blocks have run.
                    CheckTorikeshi = 1
                End If

            End If
        Catch ex As Exception
        End Try
    End Function

End Module
