' Turns the invoice form and its item grid into one XML text. Grid rows whose cells are all empty
' are dropped first. Template fragments are then read from an ini file, with form values, a fresh
' UUID, the current date and time, and the Base64 of computeHash's result for ComPIH placed
' between them. Each remaining grid row yields one block built from the same fragment keys and
' appended to the shared fatora_line field. The header, the row blocks and a closing fragment are
' joined line by line into the shared XML02 field, shown in FATORA and saved under the application
' folder. The cleanup must come before the row loop, because that loop reads every remaining row
' by column index.
Imports System.IO
Imports System.Text
Partial Public Class invoiceXML
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the whole invoice XML on each click. Header fragments come from InvoiceConfig.ini
    ''' keys "1" to "175", one block per grid row from keys "176" to "215", and the closing fragment
    ''' from key "216". The output order is set by the XML02 and fatora_line joins, not by the key
    ''' numbers. The result goes to FATORA and is written to a new file under Xml_File\Smulation.
    ''' </summary>
    Public Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        ' Outer guard for the whole build: any exception from an ini read, a numeric conversion or
        ' the file write ends up in the single generic message at the bottom.
        Try
            Dim row As DataGridViewRow = Databarcood.Rows(0)
            If row Is Nothing Then
                MsgBox(" لا يوجد بيانات محاسبية في شبكة البيانات  There are no data ", MsgBoxStyle.Critical, "تنبيه")
                Exit Sub
            End If

            ' This removes the new-row placeholder. Without it, RowCount below would include the
            ' blank entry row and its cells would be read as an invoice line.
            Databarcood.AllowUserToAddRows = False
            ' The cleanup has its own guard, so a failure while removing rows shows the real
            ' exception text and stops before any XML is built.
            Try
                Dim mtRow As Boolean = True
                ' Loop through a copy of the rows, so that removing one skips none
                For Each selectedRow As DataGridViewRow In Databarcood.Rows.Cast(Of DataGridViewRow)().ToList()
                    ' Each row starts out presumed empty and stays so unless a cell proves
                    ' otherwise.
                    mtRow = True

                    ' Loop through cells in the current row
                    For cellIndex As Integer = 0 To selectedRow.Cells.Count - 1

                        ' Value is an Object, so the comparison with "" is late-bound through VB
                        ' string conversion. A cell holding only spaces is not equal to "" and
                        ' therefore counts as data, which keeps its row.
                        If selectedRow.Cells(cellIndex).Value IsNot Nothing AndAlso
                       selectedRow.Cells(cellIndex).Value <> "" Then
                            ' If any cell has data, set mtRow to False and exit the cell loop
                            mtRow = False
                            ' One non-empty cell is enough to keep the row, so the remaining cells
                            ' are not checked.
                            Exit For
                        End If
                    Next

                    ' If mtRow is still True, it means all cells in this row are empty
                    If mtRow Then
                        ' Remove the row if it's not the new row placeholder and all cells are empty
                        If Not selectedRow.IsNewRow Then
                            ' Removal acts on the live grid while the loop walks the list copy, so
                            ' the enumeration is not disturbed.
                            Databarcood.Rows.Remove(selectedRow)
                        End If
                    End If
                Next
            Catch ex As Exception
                ' Cleanup failures stop the click here. No UUID is generated and no file is
                ' written.
                MsgBox(ex.Message, MsgBoxStyle.Critical, "Attention")
                Exit Sub
            End Try


            ' Every fragment is trimmed before use, and each is joined to the next with vbCrLf in
            ' XML02. Spacing inside a template is therefore lost only at its two ends.
            Dim P1 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "1").Trim

            ' Fragments read with no form value between them are emitted exactly as stored, so
            ' their tags and attributes live only in the ini file.
            Dim P2 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "2").Trim

            ' The profile element is fixed in code rather than read from the ini file, so changing
            ' it needs a code edit.
            Dim P3 As String = "<cbc:ProfileID>reporting:1.0</cbc:ProfileID>"
            ' ComPIH is used twice: escaped here as the invoice ID, and raw, untrimmed, as the
            ' input to computeHash further down.
            Dim P4 As String = "<cbc:ID>" & System.Security.SecurityElement.Escape(ComPIH.Text.Trim) & "</cbc:ID>"

            ' NewGuid gives the 36-character hyphenated form, for example 8-4-4-4-12 hex digits,
            ' and a different value on every click.
            Dim newUuid As String = System.Guid.NewGuid().ToString() ' Generates a new UUID
            ' The UUID reaches the form before the XML is finished. If a later step throws, UUIDte
            ' shows a UUID that appears in no saved file.
            UUIDte.Text = newUuid
            Dim P5 As String = "<cbc:UUID>" & newUuid & "</cbc:UUID>"


            ' The leading spaces in these literals are removed by Trim when XML02 is joined.
            Dim P6 As String = " <cbc:IssueDate>" & DateAndTime.Now.ToString("yyyy-MM-dd") & "</cbc:IssueDate>"
            Dim P7 As String = " <cbc:IssueTime>" & DateAndTime.Now.ToString("HH:mm:ss") & "</cbc:IssueTime>"
            ' This first value of P8 is replaced in both branches below, so the Replace calls
            ' decide the final text.
            Dim P8 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "3").Trim & InvoiceTypeCodeCOM.Text.Trim & "</cbc:InvoiceTypeCode>"
            ' Replace changes every occurrence of the code, ordinally. With P_InvoiceTypeCode = 1,
            ' any "0200000" in key 3 becomes "0100000"; with any other value, "0100000" becomes
            ' "0200000". The ini file may therefore hold either form. The combo text and the
            ' closing tag are appended after the swap.
            If Not P_InvoiceTypeCode = 1 Then
                P8 = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "3").Trim.Replace("0100000", "0200000") & InvoiceTypeCodeCOM.Text.Trim & "</cbc:InvoiceTypeCode>"
            Else
                P8 = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "3").Trim.Replace("0200000", "0100000") & InvoiceTypeCodeCOM.Text.Trim & "</cbc:InvoiceTypeCode>"
            End If

            Dim P9 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "4").Trim
            Dim P10 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "5").Trim

            ' The billing reference block is built in code and always emitted. An empty
            ' Referencetotheinvoice gives an empty cbc:ID element rather than omitting the block.
            Dim P10_1 As String = "<cac:BillingReference>"
            Dim P10_11 As String = "<cac:InvoiceDocumentReference>"

            Dim P10_12 As String = "<cbc:ID>" & System.Security.SecurityElement.Escape(Referencetotheinvoice.Text.Trim) & "</cbc:ID>"
            Dim P10_13 As String = "</cac:InvoiceDocumentReference>"
            Dim P10_14 As String = "</cac:BillingReference>"

            Dim P11 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "6").Trim
            Dim P12 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "7").Trim

            Dim P13 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "8").Trim
            Dim P14 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "9").Trim


            ' PHZ is computed from the untrimmed ComPIH text, while P4 uses the trimmed text.
            ' Surrounding spaces change the hash but not the ID.
            Dim PHZ As String = computeHash(ComPIH.Text)
            ' The hash string is turned back into bytes as ASCII before Base64. For example, a
            ' two-character result "ab" becomes bytes 97, 98 and then "YWI=". Non-ASCII characters
            ' would become "?" first.
            Dim PE As String = Convert.ToBase64String(Encoding.ASCII.GetBytes(PHZ))

            Dim P15 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "10").Trim
            Dim P16 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "11").Trim
            Dim P17 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "12").Trim


            ' The Base64 value is placed between keys 13 and 14 with no escaping. Base64 only uses
            ' letters, digits, +, / and =, so it cannot break the markup.
            Dim P18 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "13").Trim & PE & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "14").Trim

            Dim P19 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "15").Trim
            Dim P20 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "16").Trim

            Dim P21 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "17").Trim
            Dim P22 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "18").Trim
            Dim P23 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "19").Trim
            ' Form text is joined into the XML as it is, except the free texts (invoice number,
            ' reference, company name, note, item name), whose & and < are escaped. Other values
            ' must already be valid XML character data.
            Dim P24 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "20").Trim & TextQR.Text.Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "21").Trim
            Dim P25 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "22").Trim
            Dim P26 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "23").Trim
            Dim P27 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "24").Trim
            Dim P28 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "25").Trim
            Dim P29 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "26").Trim

            Dim P30 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "27").Trim
            Dim P31 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "28").Trim
            Dim P32 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "29").Trim
            Dim P33 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "30").Trim

            ' CRNSJ is placed between keys 31 and 32 as typed.
            Dim P34 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "31").Trim & CRNSJ.Text.Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "32").Trim


            Dim P37 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "33").Trim
            Dim P38 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "34").Trim

            ' The address fragments from key 35 to 51, and the second party's from 71 to 93, carry
            ' fixed literals from this code rather than form fields. Editing those values means
            ' editing these lines, not the ini file.
            Dim P39 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "35").Trim & "Road King abdulaziz" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "36").Trim
            Dim P40 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "37").Trim & "3454" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "38").Trim
            Dim P410 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "39").Trim & "1234" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "40").Trim
            Dim P41 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "41").Trim & "fgff" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "42").Trim
            Dim P42 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "43").Trim & "Hafr albaten" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "44").Trim


            Dim P43 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "45").Trim & "12345" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "46").Trim
            Dim P44 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "47").Trim & "test" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "48").Trim
            Dim P45 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "49").Trim
            Dim P46 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "50").Trim & "SA" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "51").Trim

            Dim P475 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "52").Trim
            Dim P476 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "53").Trim
            Dim P477 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "54").Trim

            ' Teidtax is the only form value in this party block, placed between keys 55 and 56.
            Dim P48 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "55").Trim & Teidtax.Text.Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "56").Trim
            Dim P49 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "57").Trim

            Dim P50 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "58").Trim & "VAT" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "59").Trim
            Dim P51 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "60").Trim

            Dim P52 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "61").Trim
            Dim P53 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "62").Trim

            ' The registration name is escaped, so a name containing & or < still yields
            ' well-formed XML.
            Dim P54 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "63").Trim & System.Security.SecurityElement.Escape(cbcRegistrationNametext.Text.Trim) & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "64").Trim
            Dim P55 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "65").Trim
            Dim P56 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "66").Trim
            Dim P57 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "67").Trim
            Dim P58 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "68").Trim
            Dim P59 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "69").Trim

            Dim P60 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "70").Trim
            Dim P61 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "71").Trim & "2345" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "72").Trim
            Dim P62 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "73").Trim
            Dim P63 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "74").Trim

            Dim P64 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "75").Trim & "baaoun" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "76").Trim
            Dim P65 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "77").Trim & "sdsd" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "78").Trim
            Dim P66 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "79").Trim & "3353" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "80").Trim
            Dim P67 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "81").Trim & "3434" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "82").Trim
            Dim P68 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "83").Trim & "fgff" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "84").Trim
            Dim P69 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "85").Trim & "Dhurma" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "86").Trim
            Dim P70 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "87").Trim & "34534" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "88").Trim
            Dim P71 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "89").Trim & "ulhk" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "90").Trim
            Dim P72 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "91").Trim
            Dim P73 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "92").Trim & "SA" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "93").Trim

            Dim P742 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "94").Trim
            Dim P743 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "95").Trim
            Dim P744 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "96").Trim
            Dim P745 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "97").Trim

            Dim P746 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "98").Trim & "VAT" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "99").Trim
            Dim P747 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "100").Trim
            Dim P748 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "101").Trim
            Dim P749 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "102").Trim

            Dim P750 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "103").Trim & "sdsa" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "104").Trim

            Dim P751 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "105").Trim

            Dim P76 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "106").Trim
            Dim P77 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "107").Trim

            Dim P78 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "108").Trim
            ' Both delivery dates are inserted as typed. Nothing here checks or reformats them,
            ' unlike the issue date, which the code formats itself.
            Dim P79 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "109").Trim & TextActualDeliveryDate.Text.Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "110").Trim

            Dim P791 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "111").Trim & TextBLatestDeliveryDate.Text.Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "112").Trim
            Dim P792 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "113").Trim
            Dim P793 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "114").Trim

            ' The payment means text comes from the combo as displayed, between keys 115 and 116.
            Dim P80 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "115").Trim & CombocacPaymentMeans.Text.Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "116").Trim
            ' The instruction note is built in code around the escaped text, so an empty note
            ' still yields an empty element.
            Dim P81 As String = "<cbc:InstructionNote>" & System.Security.SecurityElement.Escape(InstructionNote.Text.Trim) & "</cbc:InstructionNote>"
            Dim P8122 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "117").Trim

            Dim P82 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "118").Trim
            ' The header allowance block mixes fixed literals ("1", "false", "discount") with the
            ' allowance amount typed on the form.
            Dim P83 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "119").Trim & "1" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "120").Trim
            Dim P84 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "121").Trim & "false" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "122").Trim
            Dim P85 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "123").Trim & "discount" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "124").Trim
            Dim P86 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "125").Trim & TexcbcAllowanceTotalAmountcurrencyIDSAR.Text.Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "126").Trim
            Dim P87 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "127").Trim
            ' CombTAXRE and TextPercent are reused at several places: twice in the header (keys
            ' 128–131 and 147–150) and once per line (keys 193–194). One category and rate apply
            ' across the whole invoice.
            Dim P88 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "128").Trim & CombTAXRE.Text.Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "129").Trim
            Dim P881 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "130").Trim & TextPercent.Text.Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "131").Trim
            Dim P882 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "132").Trim

            Dim P89 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "133").Trim & "VAT" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "134").Trim
            Dim P90 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "135").Trim
            Dim P91 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "136").Trim
            Dim P92 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "137").Trim
            Dim P93 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "138").Trim
            ' TexTaxTotal is inserted three times: keys 139–140, 144–145 and 159–160. All three
            ' places always carry the same text.
            Dim P94 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "139").Trim & TexTaxTotal.Text.Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "140").Trim
            Dim P95 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "141").Trim

            ' CDbl converts with the current culture and throws on empty or non-numeric text,
            ' which the outer Catch reports as an XML error. Example: taxable "1000" and allowance
            ' "50" give 950.
            Dim SUMBTOTALRE As Double = CDbl(TexTaxableAmount.Text) - CDbl(TexcbcAllowanceTotalAmountcurrencyIDSAR.Text)

            ' Double.ToString without a format drops trailing zeros, so 950 is written as "950"
            ' and 115.5 as "115.5". This differs from the "0.00" formatting used in the row loop.
            Dim P951 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "142").Trim & SUMBTOTALRE.ToString.Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "143").Trim
            Dim P952 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "144").Trim & TexTaxTotal.Text.Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "145").Trim
            Dim P953 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "146").Trim
            Dim P954 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "147").Trim & CombTAXRE.Text.Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "148").Trim
            Dim P955 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "149").Trim & TextPercent.Text.Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "150").Trim
            Dim P956 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "151").Trim
            Dim P957 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "152").Trim & "VAT" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "153").Trim
            Dim P958 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "154").Trim
            Dim P959 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "155").Trim
            Dim P960 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "156").Trim
            Dim P961 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "157").Trim
            Dim P962 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "158").Trim
            Dim P963 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "159").Trim & TexTaxTotal.Text.Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "160").Trim
            Dim P964 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "161").Trim
            Dim P965 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "162").Trim
            ' This fragment uses the taxable amount text as typed, while P951 above uses the
            ' computed difference after the allowance.
            Dim P966 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "163").Trim & TexTaxableAmount.Text.Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "164").Trim
            Dim P967 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "165").Trim & TexcbcTaxExclusiveAmountcurrencyIDSAR.Text.Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "166").Trim
            Dim P9671 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "167").Trim & TextcbcTaxInclusiveAmountcurrencyIDSAR.Text.Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "168").Trim
            Dim P96 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "169").Trim & TexcbcAllowanceTotalAmountcurrencyIDSAR.Text.Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "170").Trim
            Dim P9672 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "171").Trim & TextcbcPrepaidAmountcurrencyIDSAR.Text.Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "172").Trim
            Dim P968 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "173").Trim & TexcbcPayableAmountcurrencyIDSAR.Text.Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "174").Trim


            ' Key 175 is the last header fragment. The row blocks follow it directly in the final
            ' join.
            Dim P97 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "175").Trim

            ' The grid is already set this way above. Only the rows kept by the cleanup loop are
            ' read below.
            Databarcood.AllowUserToAddRows = False
            ' fatora_line is appended to for each row, so it must be emptied first. Otherwise the
            ' blocks from an earlier click would repeat in this invoice.
            fatora_line = ""
            Dim Rowcount As Integer = 0
            ' Rowcount is the 1-based line number written between keys 177 and 178. For three rows
            ' it takes the values 1, 2 and 3, always RowC + 1.
            For RowC = 0 To Databarcood.RowCount - 1
                Rowcount = Rowcount + 1

                Dim line1 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "176").Trim
                Dim line2 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "177").Trim & Rowcount & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "178").Trim
                ' Column 2 is concatenated as it stands. A Nothing value adds no text, leaving the
                ' element empty.
                Dim line3 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "179").Trim & Databarcood.Item(2, RowC).Value & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "180").Trim


                ' Column 3 must be numeric, or CDbl throws and the whole build stops. The "0.00"
                ' format rounds to two places and uses the current culture's decimal separator;
                ' for example, 12.5 becomes "12.50".
                Dim VAL As Double = CDbl(Databarcood.Item(3, RowC).Value)
                Dim line4 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "181").Trim & VAL.ToString("0.00") & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "182").Trim
                Dim line5 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "183").Trim
                ' With Cheline checked, the line tax is computed from column 3 and the form rate.
                ' With it unchecked, column 6 is taken as typed. ValueTax and
                ' cbcTaxAmountcurrencyIDSARNEW are shared fields, overwritten on every row.
                If Cheline.Checked = True Then


                    ' Both operands are converted late-bound to numbers. Example: amount 200 at
                    ' rate 15 gives 200 × 15 / 100 = 30, written as "30.00". An empty TextPercent
                    ' throws here.
                    ValueTax = Databarcood.Item(3, RowC).Value * TextPercent.Text / 100
                    cbcTaxAmountcurrencyIDSARNEW = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "184").Trim & ValueTax.ToString("0.00") & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "185").Trim

                Else

                    cbcTaxAmountcurrencyIDSARNEW = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "184").Trim & Databarcood.Item(6, RowC).Value & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "185").Trim

                End If


                ' The sum reads ValueTax, which is only refreshed when Cheline is checked; with
                ' Cheline off, it is taken from this row's tax cell here.
                If Chectottax.Checked = True Then
                    If Cheline.Checked = False Then ValueTax = Databarcood.Item(6, RowC).Value
                    ' Example: amount 200 with tax 30 gives 230, written as "230.00" between keys
                    ' 186 and 187.
                    ValueTaxandTotal = Databarcood.Item(3, RowC).Value + ValueTax

                    cbcRoundingAmountcurrencyIDSAR = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "186").Trim & ValueTaxandTotal.ToString("0.00") & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "187").Trim
                Else

                    ' With Chectottax unchecked, column 7 supplies the rounding-amount text
                    ' unformatted.
                    cbcRoundingAmountcurrencyIDSAR = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "186").Trim & Databarcood.Item(7, RowC).Value & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "187").Trim

                End If


                Dim line22 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "188").Trim
                Dim line23 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "189").Trim
                ' Column 0 is escaped, unlike the other grid columns, which are inserted raw.
                Dim line9 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "190").Trim & System.Security.SecurityElement.Escape(Databarcood.Item(0, RowC).Value) & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "191").Trim



                Dim line81 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "192").Trim
                Dim line82 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "193").Trim & CombTAXRE.Text.Trim & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "194").Trim
                ' Column 5 goes between keys 195 and 196 without conversion or formatting.
                Dim line11 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "195").Trim & Databarcood.Item(5, RowC).Value & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "196").Trim

                Dim line60 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "197").Trim
                Dim line61 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "198").Trim & "VAT" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "199").Trim
                Dim line62 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "200").Trim
                Dim line63 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "201").Trim
                Dim line64 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "202").Trim
                Dim line65 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "203").Trim


                ' Column 1 goes between keys 204 and 205 as it stands.
                Dim line13 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "204").Trim & Databarcood.Item(1, RowC).Value & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "205").Trim
                Dim lineElbnood As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "206").Trim

                Dim lineEl7oom As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "207").Trim & "false" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "208").Trim
                Dim lineEl4ahr As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "209").Trim & "discount" & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "210").Trim
                ' Column 4 is placed inside the per-line allowance block, next to the fixed
                ' "false" and "discount" texts.
                Dim lineAmountal7oom As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "211").Trim & Databarcood.Item(4, RowC).Value & GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "212").Trim

                Dim line17 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "213").Trim
                Dim lineBaa21derWIt7is As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "214").Trim
                Dim lineBaa21derWmabla8 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "215").Trim

                ' Each block ends with vbCrLf, so the next row's block, or the closing fragment
                ' P98, starts on a fresh line. The two shared tax fields sit between line5 and
                ' line22 in every block.
                fatora_line = fatora_line + line1.Trim & vbCrLf & line2.Trim & vbCrLf & line3.Trim & vbCrLf & line4.Trim & vbCrLf & line5.Trim & vbCrLf & cbcTaxAmountcurrencyIDSARNEW.Trim & vbCrLf & cbcRoundingAmountcurrencyIDSAR.Trim & vbCrLf & line22.Trim & vbCrLf & line23.Trim & vbCrLf & line9.Trim & vbCrLf & line81.Trim & vbCrLf & line82.Trim & vbCrLf & line11.Trim & vbCrLf & line60.Trim & vbCrLf & line61.Trim & vbCrLf & line62.Trim & vbCrLf & line63.Trim & vbCrLf & line64.Trim & vbCrLf & line65.Trim & vbCrLf & line13.Trim & vbCrLf & lineElbnood.Trim & vbCrLf & lineEl7oom.Trim & vbCrLf & lineEl4ahr.Trim & vbCrLf & lineAmountal7oom.Trim & vbCrLf & line17.Trim & vbCrLf & lineBaa21derWIt7is.Trim & vbCrLf & lineBaa21derWmabla8.Trim & vbCrLf
            Next


            ' Key 216 closes the document and is written after the last row block.
            Dim P98 As String = GetSettingItem("InvoiceConfig/InvoiceConfig.ini", "216").Trim
            ' fatora_line is joined untrimmed, so its trailing vbCrLf separates it from P98. With
            ' no grid rows, P97 is followed directly by a line break and P98. P10_13 and P10_14
            ' are code literals with no surrounding spaces, so they need no Trim.
            XML02 = P1.Trim & vbCrLf & P2.Trim & vbCrLf & P3.Trim & vbCrLf & P4.Trim & vbCrLf & P5.Trim & vbCrLf & P6.Trim & vbCrLf & P7.Trim & vbCrLf & P8.Trim & vbCrLf & P9.Trim & vbCrLf & P10.Trim & vbCrLf & P10_1.Trim & vbCrLf & P10_11.Trim & vbCrLf & P10_12.Trim & vbCrLf & P10_13 & vbCrLf & P10_14 & vbCrLf & P11.Trim & vbCrLf & P12.Trim & vbCrLf & P13.Trim & vbCrLf & P14.Trim & vbCrLf & P15.Trim & vbCrLf & P16.Trim & vbCrLf & P17.Trim & vbCrLf & P18.Trim & vbCrLf & P19.Trim & vbCrLf & P20.Trim & vbCrLf & P21.Trim & vbCrLf & P22.Trim & vbCrLf & P23.Trim & vbCrLf & P24.Trim & vbCrLf & P25.Trim & vbCrLf & P26.Trim & vbCrLf & P27.Trim & vbCrLf & P28.Trim & vbCrLf & P29.Trim & vbCrLf & P30.Trim & vbCrLf & P31.Trim & vbCrLf & P32.Trim & vbCrLf & P33.Trim & vbCrLf & P34.Trim & vbCrLf & P37.Trim & vbCrLf & P38.Trim & vbCrLf & P39.Trim & vbCrLf & P40.Trim & vbCrLf & P410.Trim & vbCrLf & P41.Trim & vbCrLf & P42.Trim & vbCrLf & P43.Trim & vbCrLf & P44.Trim & vbCrLf & P45.Trim & vbCrLf & P46.Trim & vbCrLf & P475.Trim & vbCrLf & P476.Trim & vbCrLf & P477.Trim & vbCrLf & P48.Trim & vbCrLf & P49.Trim & vbCrLf & P50.Trim & vbCrLf & P51.Trim & vbCrLf & P52.Trim & vbCrLf & P53.Trim & vbCrLf & P54.Trim & vbCrLf & P55.Trim & vbCrLf & P56.Trim & vbCrLf & P57.Trim & vbCrLf & P58.Trim & vbCrLf & P59.Trim & vbCrLf & P60.Trim & vbCrLf & P61.Trim & vbCrLf & P62.Trim & vbCrLf & P63.Trim & vbCrLf & P64.Trim & vbCrLf & P65.Trim & vbCrLf & P66.Trim & vbCrLf & P67.Trim & vbCrLf & P68.Trim & vbCrLf & P69.Trim & vbCrLf & P70.Trim & vbCrLf & P71.Trim & vbCrLf & P72.Trim & vbCrLf & P73.Trim & vbCrLf & P742.Trim & vbCrLf & P743.Trim & vbCrLf & P744.Trim & vbCrLf & P745.Trim & vbCrLf & P746.Trim & vbCrLf & P747.Trim & vbCrLf & P748.Trim & vbCrLf & P749.Trim & vbCrLf & P750.Trim & vbCrLf & P751.Trim & vbCrLf & P76.Trim & vbCrLf & P77.Trim & vbCrLf & P78.Trim & vbCrLf & P79.Trim & vbCrLf & P791.Trim & vbCrLf & P792.Trim & vbCrLf & P793.Trim & vbCrLf & P80.Trim & vbCrLf & P81.Trim & vbCrLf & P8122.Trim & vbCrLf & P82.Trim & vbCrLf & P83.Trim & vbCrLf & P84.Trim & vbCrLf & P85.Trim & vbCrLf & P86.Trim & vbCrLf & P87.Trim & vbCrLf & P88.Trim & vbCrLf & P881.Trim & vbCrLf & P882.Trim & vbCrLf & P89.Trim & vbCrLf & P90.Trim & vbCrLf & P91.Trim & vbCrLf & P92.Trim & vbCrLf & P93.Trim & vbCrLf & P94.Trim & vbCrLf & P95.Trim & vbCrLf & P951.Trim & vbCrLf & P952.Trim & vbCrLf & P953.Trim & vbCrLf & P954.Trim & vbCrLf & P955.Trim & vbCrLf & P956.Trim & vbCrLf & P957.Trim & vbCrLf & P958.Trim & vbCrLf & P959.Trim & vbCrLf & P960.Trim & vbCrLf & P961.Trim & vbCrLf & P962.Trim & vbCrLf & P963.Trim & vbCrLf & P964.Trim & vbCrLf & P965.Trim & vbCrLf & P966.Trim & vbCrLf & P967.Trim & vbCrLf & P9671.Trim & vbCrLf & P96.Trim & vbCrLf & P9672.Trim & vbCrLf & P968.Trim & vbCrLf & P97.Trim & vbCrLf & fatora_line & P98.Trim
            ' The result is placed in FATORA first. The saved file is then taken from FATORA.Text
            ' rather than from XML02.
            FATORA.Text = XML02

            If FATORA.Text.Length > 10 Then
                ' The text is trimmed once more before writing, so the file has no leading or
                ' trailing whitespace.
                Dim XML111 As String = FATORA.Text.Trim
                ' The folder is relative to the executable's directory, not the current working
                ' directory.
                Dim strPath As String = Application.StartupPath & "\Xml_File\Smulation"
                ' The name has one-second resolution. hh is the 12-hour hour, with no AM/PM
                ' marker.
                Dim strNamefile As String = DateTime.Now.ToString("yyyy-MM-dd-hhmmss") & ".xml"
                If Not System.IO.Directory.Exists(strPath) Then
                    ' CreateDirectory also creates a missing Xml_File parent in the same call.
                    System.IO.Directory.CreateDirectory(strPath)
                End If
                ' The full path is shown to the user before the write. If the write then fails,
                ' Patchuser still names the intended file.
                Patchuser.Text = strPath & "\" & strNamefile
                ' WriteAllText without an encoding writes UTF-8 without a byte order mark and
                ' replaces any file that already has this name.
                File.WriteAllText(strPath & "\" & strNamefile, XML111)
            End If

        Catch ex As Exception
            ' Any failure in the build ends here with a generic message. The grid stays without
            ' its new-row placeholder and its empty rows already removed, and UUIDte may hold a
            ' UUID that was never saved.
            MsgBox("XML Page Error", MsgBoxStyle.Critical, "XML")

        End Try

    End Sub

End Class
