Imports System
''' <summary>
''' Decides whether an application may run, based on values stored under HKEY_CURRENT_USER\RegProf.
''' App_Is_Activation first needs a start date and a day count whose period has not run out. It then
''' accepts a free flag, a positive run counter stored under the application's name that drops by
''' one on each call, or a stored key that matches one derived from the motherboard serial and
''' processor id. That key comes from GetSystemSerialNumber, GetCPUId and two passes through
''' Encrypt_Username. creat_log is a separate instance helper that rotates a string.
''' </summary>
Public Class Cls_Active
    Private Shared RegFileProf As String = String.Empty
    Private Shared Reg_Val As Integer
    Private Shared Reg1 As String
    Private Shared reg2 As String
    Private Shared reg3 As String
    Private Shared reg4 As String

    Private Shared enc As New Encrypt_Username

    Public Shared Function App_Is_Activation(ByVal Applacation_Name As String) As Boolean
        Dim Date_Active As String = ""
        Dim Num_Days_Active As String = ""
        Dim Is_Active_Prog As String = ""
        Try

            Date_Active = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\RegProf", "Active_Date", "")
            Num_Days_Active = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\RegProf", "Active_Day", "")

            ' Both the start date and a positive day count must be present, or the check fails.
            If Convert.ToString(Date_Active).Trim.Length > 0 AndAlso Num_Days_Active > 0 Then
                ' Elapsed whole days since Active_Date, parsed with the current culture, must not
                ' exceed Active_Day. For example, a date 10 days ago with Active_Day 10 still
                ' passes, but 11 days ago fails.
                If (DateTime.Now - Convert.ToDateTime(Date_Active)).Days <= Convert.ToInt32(Num_Days_Active) Then
                    Is_Active_Prog = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\RegProf", "Is_Free", "")
                    ' An Is_Free value of 1 skips the hardware key and the counter.
                    If Is_Active_Prog = 1 Then
                        Return True
                    End If
                    Dim strp As String = GetSystemSerialNumber() & GetCPUId()
                    strp = enc.Encrypt_pass(strp)
                    strp = enc.Encrypt_pass(My.Application.Info.AssemblyName & strp)
                    ' The last 16 characters form four 4-character groups taken from the end, so
                    ' Reg1 holds the final four. A result shorter than 16 characters throws and is
                    ' turned into False by the outer Catch.
                    Reg1 = strp.Substring(strp.Length - 4, 4)
                    reg2 = strp.Substring(strp.Length - 8, 4)
                    reg3 = strp.Substring(strp.Length - 12, 4)
                    reg4 = strp.Substring(strp.Length - 16, 4)
                    RegFileProf = Reg1 & "-" & reg2 & "-" & reg3 & "-" & reg4
                    RegFileProf.Replace(" ", "")

                    Dim str_Encrypt As String = Applacation_Name
                    Dim as1 As Object = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\RegProf", str_Encrypt, "")

                    Try
                        ' With no value stored under the application name, the check fails.
                        If Not Convert.ToString(as1).Length > 0 Then
                            Return False
                        End If
                        Reg_Val = Convert.ToInt32(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\RegProf", str_Encrypt, 0))
                        ' A positive number works as a run counter: a stored 3 becomes 2 and the
                        ' call returns True. At 0 or below, the value is compared with the
                        ' hardware key instead.
                        If Reg_Val > 0 Then
                            Reg_Val -= 1
                            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\RegProf", str_Encrypt, Reg_Val)
                            Return True
                        Else
                            Dim [String] As String = Convert.ToString(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\RegProf", Applacation_Name, ""))
                            If [String] <> RegFileProf Then
                                Return False
                            End If
                        End If
                    Catch ex As Exception
                        ' A stored value that is not an integer, such as a dashed key, fails
                        ' Convert.ToInt32 and is compared here with the derived key. A match
                        ' reaches Return True.
                        If Convert.ToString(as1) <> RegFileProf Then Return False
                    End Try
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            ' Any other exception, such as a missing value or an unparsable date, counts as not
            ' activated.
            Return False
        End Try
        Return True
    End Function

    Public Shared Function GetSystemSerialNumber() As String
        Dim objWMIService As Object, objItems As Object, objItem As Object
        objWMIService = GetObject("WinMgmts:")
        Dim strReturn As String = ""
        objItems = objWMIService.InstancesOf("Win32_BaseBoard")
        For Each objItem In objItems
            ' Serials from every Win32_BaseBoard instance are joined with ", "; the Substring
            ' below drops the leading separator, and no instances give "".
            strReturn &= (", " & objItem.SerialNumber)
        Next
        If strReturn.Length > 0 Then strReturn = strReturn.Substring(2)
        Return strReturn
    End Function


    Public Shared Function GetCPUId() As String
        Dim nameOrIp As String = "."

        ' Queries the local machine, ".", and joins every processor's ProcessorId in the same way
        ' as GetSystemSerialNumber.
        Dim objWMIService As Object = GetObject("winmgmts:{impersonationLevel=impersonate}!\\" & nameOrIp & "\root\cimv2")

        Dim processors As Object = objWMIService.ExecQuery("Select * from Win32_Processor")

        Dim Result As String = ""
        For Each processor As Object In processors

            Result = Result & ", " & processor.ProcessorId
        Next

        If Result.Length > 0 Then Result = Result.Substring(2)

        Return Result
    End Function

    Public Function creat_log(ByVal t1 As String, ByVal k As String) As String
        Dim tmp1 As String = t1
        Dim tmp_srt As String = ""
        Dim tmp2 As String = ""
        Dim tmp_Key As Double = t1.Length
        Dim lb As Double = 0
        lb = tmp_Key
        ' Runs k + 1 rounds, with k parsed as an integer; a negative k returns t1 unchanged.
        For i As Integer = 0 To Convert.ToInt32(k)
            ' Each round moves the last character to the front. For "abcd", k = 0 gives "dabc" and
            ' k = 1 gives "cdab".
            For n As Double = 0 To tmp_Key - 1
                If n = lb - 1 Then
                    tmp2 = tmp1.Substring(0, 1)
                    tmp1 = tmp1.Substring(1)
                Else
                    tmp_srt += tmp1.Substring(0, 1)
                    tmp1 = tmp1.Substring(1)
                End If
            Next
            tmp_srt = tmp2 + tmp_srt

            ' After a full pass tmp1 is empty, so the rotated string becomes the input of the next
            ' round.
            If tmp1.Length = 0 Then tmp1 = tmp_srt
            tmp_srt = String.Empty
        Next
        Return tmp1
    End Function

End Class
