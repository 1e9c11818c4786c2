' Checks a text value against an ordered set of named rules and returns a localized message for
' the first rule that fails. If every rule passes, it returns "messageok". Minimum and maximum
' lengths set at construction take the place of the configured lengths. A passing power-factor
' threshold rewrites the caller's value in place.
Imports NORLANIA.dMAP110.Common

Public Class RuleChecker
    ''' <summary>
    ''' A setting of -1 means the rule's own configured value applies; 0 or more replaces it.
    ''' </summary>
    Dim DynamicMinCharsSetting As Integer = -1
    Dim DynamicMaxCharsSetting As Integer = -1

    ''' <summary>
    ''' This constructor sets only the maximum, so the minimum-length rule keeps using its
    ''' configured value.
    ''' </summary>
    Public Sub New(Optional ByVal ADynamicMaxCharsSetting As Integer = -1)
        Me.DynamicMaxCharsSetting = ADynamicMaxCharsSetting
    End Sub

    Public Sub New(ByVal aNewMinChars As Integer, ByVal aNewMaxChars As Integer)
        Me.DynamicMinCharsSetting = aNewMinChars
        Me.DynamicMaxCharsSetting = aNewMaxChars
    End Sub

    ''' <summary>
    ''' Rules are checked in collection order, and keys are matched without regard to case. Unknown
    ''' keys are skipped.
    ''' </summary>
    Public Function Check(ByRef rules As Collection, ByRef value As String) As String
        For Each item As KeyValueItem In rules
            Select Case item.Key.ToLower(Globalization.CultureInfo.InvariantCulture)
                Case "minchars"
                    ' For example, with no dynamic minimum, a rule value of "5" and the text
                    ' "abc", the length 3 is below 5, so the message with XXX replaced by "5" is
                    ' returned. A dynamic setting below -1 matches neither branch, so the length
                    ' is not checked.
                    If (Me.DynamicMinCharsSetting > -1 And value.Length < Me.DynamicMinCharsSetting) Then
                        Return MessageCenter.GetMessage("IDS_RULE_MinChars").Replace("XXX", Me.DynamicMinCharsSetting.ToString)
                    ElseIf (Me.DynamicMinCharsSetting = -1 And value.Length < CInt(item.Value)) Then
                        Return MessageCenter.GetMessage("IDS_RULE_MinChars").Replace("XXX", item.Value)
                    End If


                Case "maxchars"
                    If (Me.DynamicMaxCharsSetting > -1 And value.Length > Me.DynamicMaxCharsSetting) Then
                        Return MessageCenter.GetMessage("IDS_RULE_MaxChars").Replace("XXX", Me.DynamicMaxCharsSetting.ToString)
                    ElseIf (Me.DynamicMaxCharsSetting = -1 And value.Length > CInt(item.Value)) Then
                        Return MessageCenter.GetMessage("IDS_RULE_MaxChars").Replace("XXX", item.Value)
                    End If

                Case "ishex"
                    ' Trim strips allowed characters from both ends only. Any disallowed character
                    ' therefore stops the stripping and leaves a non-empty rest: "A1G2" trims to
                    ' "G" and fails. An empty value passes. This rule accepts only upper-case hex,
                    ' so "a" fails.
                    If Not String.Empty = value.Trim("ABCDEF0123456789".ToCharArray) Then
                        Return MessageCenter.GetMessage("IDS_RULE_IsHEX")
                    End If

                Case "ishexupperandlowercase"
                    If Not String.Empty = value.Trim("ABCDEFabcdef0123456789".ToCharArray) Then
                        Return MessageCenter.GetMessage("IDS_RULE_IsHEX_UPPER_LOWER_CASE")
                    End If

                Case "minvalue"
                    ' Any value that cannot be converted with CInt, on either side, gives the
                    ' "must be an integer" message instead of the range message.
                    Try
                        If (CInt(value) < CInt(item.Value)) Then
                            Return MessageCenter.GetMessage("IDS_RULE_MinValue") & " " & item.Value
                        End If

                    Catch ex As Exception
                        Return MessageCenter.GetMessage("IDS_RULE_MinValueInt")
                    End Try

                Case "maxvalue"
                    Try
                        If (CInt(value) > CInt(item.Value)) Then
                            Return MessageCenter.GetMessage("IDS_RULE_MaxValue") & " " & item.Value
                        End If

                    Catch ex As Exception
                        Return MessageCenter.GetMessage("IDS_RULE_MaxValueInt")
                    End Try

                Case "pfthreshold"
                    Try
                        ' Values from 0 to 1 inclusive pass. Anything outside that range, or text
                        ' that is not a number, gives the same message.
                        If CDbl(value) > 1 Or CDbl(value) < 0 Then
                            Return MessageCenter.GetMessage("IDS_RULE_PFThreshold")
                        Else
                            ' The value is passed ByRef, so the caller and any later rules see it
                            ' rewritten with three decimals. For example, "0.5" becomes "0.500",
                            ' with the decimal separator set by the current culture.
                            value = CDbl(value).ToString("F3")
                        End If
                    Catch ex As Exception
                        Return MessageCenter.GetMessage("IDS_RULE_PFThreshold")
                    End Try
            End Select
        Next

        Return "messageok"
    End Function

End Class
