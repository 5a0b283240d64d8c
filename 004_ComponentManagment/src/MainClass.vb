' Holds the application's shared session state and helpers that other forms call without creating
' an instance. It caches database lookups: whether the current branch is the main branch, the
' system currency, the current user's display settings, and per-form permissions. DoApplyUserSett
' and ApplyPermissionToForm walk a form's control tree and apply whatever GetUserSetting and
' GetPermissionInfo return. Each lookup queries once, keys its cache on BranchNo, UserID or the
' form name, and hands out copies; the Refresh methods clear caches so the next read queries
' again. Failures are passed to WriteLog and turned into a default return value rather than thrown
' to the caller.
Imports System.IO
Imports System.Data.SqlClient
Imports System.Drawing.Imaging
Public Class MainClass

#Region "Lookup & Cache"

    ' كاش عام لبيانات العملة المحلية (يُقرأ مرة واحدة)
    Private Shared _LocalCoins As Cls_Coins
    ''' <summary>
    ''' Shared database helper: every query here takes its connection string, and LocalCoins loads
    ''' the currency row through its Fill_DataTable.
    ''' </summary>
    Private Shared ReadOnly Conction_DB As New Conction_DB
    ''' <summary>
    ''' One lock guards the branch, user-setting and currency caches. The permission dictionary is
    ''' locked on itself, and no method holds both locks at once, so lock order never matters.
    ''' </summary>
    Private Shared ReadOnly CacheSync As New Object()

    ' كاش الفرع/نوع الفرع
    Private Shared _cachedBranchNo As Integer = Integer.MinValue
    Private Shared _cachedIsBranchMain As Boolean = False

    ' كاش إعدادات المستخدم
    Private Shared _cachedUserSettingUserId As Integer = Integer.MinValue
    Private Shared _cachedUserSetting As UserSettingInfo = Nothing

    ' كاش صلاحيات النماذج لكل مستخدم ونموذج
    Private Shared ReadOnly PermissionCache As New Dictionary(Of String, PermissionInfo)(StringComparer.OrdinalIgnoreCase)

    Public Shared FoundationDAL As New FoundationDAL
    ''' <summary>
    ''' Stays Nothing until GetFoundationInfo loads the record with id 1. RefreshCaches does not
    ''' reset it.
    ''' </summary>
    Public Shared Foundation As Foundation = Nothing


#End Region
    Public Shared Window_State As FormWindowState = FormWindowState.Normal
    Public Shared IsTrial As Boolean = True
    Public Shared Server As String = String.Empty

    ''' <summary>
    ''' UserID keys both the user-setting cache and the permission cache keys, so assigning a new
    ''' value makes the next GetUserSetting call query again.
    ''' </summary>
    Public Shared UserID As Integer = 1
    Public Shared UserName As String = String.Empty
    Public Shared EmpNo As Integer = -1
    Public Shared EmpNname As String = String.Empty

    ''' <summary>
    ''' IsBranch_Main compares this against its cached branch number and queries again whenever it
    ''' changes.
    ''' </summary>
    Public Shared BranchNo As Integer = 0
    Public Shared BranchName As String = String.Empty

    Public Shared Pos_No As Integer = -1
    Public Shared Pos_Name As String = String.Empty

    Public Shared Language As String = "ar"
    Public Shared Database As String = String.Empty

    Public Shared AppNameAR As String = "نظم فينست برو"
    Public Shared AppNameEN As String = "Finest Pro Application"

    ' =========================
    ' Returns True if the current Branch is the main Branch Else False
    ' =========================
    Public Shared ReadOnly Property IsBranch_Main As Boolean
        Get
            ' The cached answer is valid only for the branch it was computed for. For example,
            ' with branch 3 cached, reading while BranchNo is 5 runs one query, and later reads
            ' for 5 use the cache.
            Try
                SyncLock CacheSync
                    If _cachedBranchNo = BranchNo Then
                        Return _cachedIsBranchMain
                    End If
                End SyncLock

                Dim sql As String = "SELECT COUNT(1) FROM Branches WHERE IsMain = 1 AND id = @id"
                ' ExecuteScalarInt returns 0 on its own errors, so a failed connection gives
                ' False, and that False is cached like a real answer until RefreshCaches. The
                ' Catch below only covers errors raised outside that helper.
                Dim res As Boolean = (ExecuteScalarInt(sql, New SqlParameter("@id", SqlDbType.Int) With {.Value = BranchNo}) > 0)

                ' The query runs outside the lock so a slow database does not block other cache
                ' readers. Two first reads at the same moment may both query, and the last one to
                ' finish stores its result.
                SyncLock CacheSync
                    _cachedBranchNo = BranchNo
                    _cachedIsBranchMain = res
                End SyncLock

                Return res
            Catch ex As Exception
                WriteLog("IsBranch_Main", ex)
                Return False
            End Try
        End Get
    End Property


    ' ============================================================
    '  Get Information Compoany
    ' ============================================================
    Public Shared Sub GetFoundationInfo()
        Try
            ' Loads only once; later calls do nothing while Foundation is set.
            If Foundation Is Nothing Then
                Foundation = FoundationDAL.GetFoundationById(1)
            End If
        Catch ex As Exception
            WriteLog("GetFoundationInfo", ex)
        End Try
    End Sub
    Public Shared ReadOnly Property LocalCoins As Cls_Coins
        Get
            Try
                SyncLock CacheSync
                    If _LocalCoins IsNot Nothing Then
                        ' Every caller gets its own copy, so changes to the returned object never
                        ' reach the cached one.
                        Return CloneCoins(_LocalCoins)
                    End If
                End SyncLock

                Dim coins As Cls_Coins = Nothing

                ' Only the first row flagged as the system currency is used. If no row exists,
                ' coins stays Nothing, and because Nothing is what gets cached, the next read
                ' queries again.
                Dim dt As DataTable = Conction_DB.Fill_DataTable("SELECT TOP 1 * FROM Coins WHERE is_Coin_System = 1")
                If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                    coins = MapDataRowToCoins(dt.Rows(0))
                End If

                SyncLock CacheSync
                    _LocalCoins = coins
                End SyncLock

                Return CloneCoins(_LocalCoins)
            Catch ex As Exception
                WriteLog("LocalCoins", ex)
                ' On an error the cache is left as it was and the caller gets Nothing.
                Return Nothing
            End Try
        End Get
    End Property

    ' =========================
    ' Cache refresh helpers
    ' =========================
    Public Shared Sub RefreshCaches()
        ' After this, the next read of each cached value reloads it from the database. Foundation
        ' is not touched.
        Try
            SyncLock CacheSync
                _cachedBranchNo = Integer.MinValue
                _cachedIsBranchMain = False

                _cachedUserSettingUserId = Integer.MinValue
                _cachedUserSetting = Nothing

                _LocalCoins = Nothing
            End SyncLock

            SyncLock PermissionCache
                PermissionCache.Clear()
            End SyncLock
        Catch ex As Exception
            WriteLog("RefreshCaches", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Call after the current user's settings row changes, so the next DoApplyUserSett reads the
    ''' new values.
    ''' </summary>
    Public Shared Sub RefreshUserSettingCache()
        Try
            SyncLock CacheSync
                _cachedUserSettingUserId = Integer.MinValue
                _cachedUserSetting = Nothing
            End SyncLock
        Catch ex As Exception
            WriteLog("RefreshUserSettingCache", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Without this, permission entries live for the whole process, so changed permission rows
    ''' would not take effect.
    ''' </summary>
    Public Shared Sub RefreshPermissionCache()
        Try
            SyncLock PermissionCache
                PermissionCache.Clear()
            End SyncLock
        Catch ex As Exception
            WriteLog("RefreshPermissionCache", ex)
        End Try
    End Sub
    Public Shared Sub RefreshLocalCoinsCache()
        Try
            SyncLock CacheSync
                _LocalCoins = Nothing
            End SyncLock
        Catch ex As Exception
            WriteLog("RefreshLocalCoinsCache", ex)
        End Try
    End Sub

#Region "Local Serves"
    ' اسم الخط الحالي
    Private Shared _name As String = "Tahoma"
    ' حجم الخط
    Private Shared _size As String = "8"
    ''' <summary>
    ''' These hold the last applied colours as ARGB integers, plus the style name. Each successful
    ''' DoApplyUserSett overwrites them, together with _name and _size.
    ''' </summary>
    Private Shared _fcolor As Integer = Color.Black.ToArgb()
    Private Shared _bcolor As Integer = Color.LightBlue.ToArgb()
    Private Shared _style As String = "عادي"

    ''' <summary>
    ''' Applies the current user's active settings to a form and then to every nested control. With
    ''' no settings row or on any error, the form is left unchanged.
    ''' </summary>
    Public Shared Sub DoApplyUserSett(ByVal frm As Form)
        If frm Is Nothing Then Exit Sub

        Try
            Dim userSetting = GetUserSetting()
            If userSetting Is Nothing Then Exit Sub

            _name = userSetting.FontName
            _size = userSetting.FontSize.ToString()
            _style = userSetting.StyleName
            _fcolor = userSetting.ForeColor.ToArgb()
            _bcolor = userSetting.BackColor.ToArgb()

            ' Suspending layout lets all the font changes produce one relayout. ResumeLayout sits
            ' in Finally so the form is never left suspended if a step throws.
            frm.SuspendLayout()
            Try
                frm.BackColor = userSetting.BackColor
                frm.Font = userSetting.ControlFont
                frm.ForeColor = userSetting.ForeColor

                ApplySett(frm, userSetting)
            Finally
                frm.ResumeLayout()
            End Try
        Catch ex As Exception
            WriteLog("DoApplyUserSett", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Works depth-first: each child gets the font and fore colour, and then the method recurses
    ''' into that child's own controls.
    ''' </summary>
    Private Shared Sub ApplySett(ByVal parent As Control, ByVal userSetting As UserSettingInfo)
        If parent Is Nothing OrElse userSetting Is Nothing Then Exit Sub

        Try
            For Each ctrl As Control In parent.Controls
                ' The try around each control means a control that rejects a setting is logged by
                ' name and its siblings are still processed.
                Try
                    ctrl.Font = userSetting.ControlFont
                    ctrl.ForeColor = userSetting.ForeColor

                    ' Only container controls get the back colour; text boxes, buttons and the
                    ' like keep their own background.
                    If TypeOf ctrl Is TabPage OrElse
                       TypeOf ctrl Is Panel OrElse
                       TypeOf ctrl Is GroupBox OrElse
                       TypeOf ctrl Is SplitContainer Then
                        ctrl.BackColor = userSetting.BackColor
                    End If

                    ' A font already set on a grid cell style takes precedence over the control's
                    ' Font, so the grid's cell styles are set directly.
                    If TypeOf ctrl Is DataGridView Then
                        Dim grd = DirectCast(ctrl, DataGridView)
                        grd.BackgroundColor = userSetting.BackColor
                        grd.DefaultCellStyle.Font = userSetting.ControlFont
                        grd.DefaultCellStyle.ForeColor = userSetting.ForeColor
                        grd.ColumnHeadersDefaultCellStyle.Font = userSetting.ControlFont
                    End If

                    ApplySett(ctrl, userSetting)

                Catch ex As Exception
                    WriteLog("ApplySett -> " & ctrl.Name, ex)
                End Try
            Next
        Catch ex As Exception
            WriteLog("ApplySett", ex)
        End Try
    End Sub

#Region "مسوولية قفل الشاشه"

    ''' <summary>
    ''' Sets Enabled on every descendant of parent, at every depth, but not on parent itself.
    ''' ApplyPermissionToForm uses it to lock a tab page's contents while the page stays selectable.
    ''' </summary>
    Public Shared Sub EnableControls(ByVal parent As Control, ByVal isEnable As Boolean)
        If parent Is Nothing Then Exit Sub

        Try
            For Each ctrl As Control In parent.Controls
                Try
                    ctrl.Enabled = isEnable
                    EnableControls(ctrl, isEnable)
                Catch ex As Exception
                    WriteLog("EnableControls -> " & ctrl.Name, ex)
                End Try
            Next
        Catch ex As Exception
            WriteLog("EnableControls", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the user's rights for this form and disables the matching controls. It only ever
    ''' disables, so calling it again after rights are granted does not re-enable anything.
    ''' </summary>
    Public Shared Sub ApplyPermissionToForm(ByVal frm As Form)
        If frm Is Nothing Then Exit Sub

        Try
            Dim formName = NormalizeFormName(frm)
            Dim permission = GetPermissionInfo(formName)
            If permission Is Nothing Then Exit Sub

            ' A form with a toolStrip1 is treated as a data-entry form with toolbar buttons. Any
            ' other form goes to the Else branch, which handles Show, Preview and Print buttons.
            Dim toolStrip = TryCast(FindFirstControl(frm, "toolStrip1"), ToolStrip)

            If toolStrip IsNot Nothing Then
                If Not permission.CanNew Then
                    SetToolStripItemEnabled(toolStrip, "btnNew", False)
                End If

                If Not permission.CanSave Then
                    SetToolStripItemEnabled(toolStrip, "btnSave", False)
                End If

                If Not permission.CanDelete Then
                    SetToolStripItemEnabled(toolStrip, "btnDelete", False)
                End If

                If Not permission.CanSearch Then
                    ' Without search rights, record navigation is disabled, and so is the contents
                    ' of the second tab page.
                    SetToolStripItemEnabled(toolStrip, "btnLast", False)
                    SetToolStripItemEnabled(toolStrip, "btnNext", False)
                    SetToolStripItemEnabled(toolStrip, "btnPrevious", False)
                    SetToolStripItemEnabled(toolStrip, "btnFirst", False)

                    Dim tab = TryCast(FindFirstControl(frm, "TabControl1"), TabControl)
                    ' Index 1 is the second page, so this requires at least two pages. A form with
                    ' a single page keeps it editable.
                    If tab IsNot Nothing AndAlso tab.TabPages.Count > 1 Then
                        EnableControls(tab.TabPages(1), False)
                    End If
                End If

                If Not permission.CanPrint Then
                    SetToolStripItemEnabled(toolStrip, "btnPrint", False)
                End If
            Else
                If Not permission.CanSearch Then
                    SetControlEnabled(frm, "btnShow", False)
                End If

                If Not permission.CanPrint Then
                    SetControlEnabled(frm, "btnPreview", False)
                    SetControlEnabled(frm, "btnPrint", False)
                End If
            End If
        Catch ex As Exception
            WriteLog("ApplyPermissionToForm", ex)
        End Try
    End Sub


#End Region

#End Region

#Region "SharedFunction"
    ' Convert Image To Binary
    Public Shared Function Image2Arr(ByVal img As Image) As Byte()
        ' Returns Nothing for no image or on failure, so callers must handle a missing result.
        If img Is Nothing Then Return Nothing

        Try
            Using ms As New MemoryStream()
                ' The image is always re-encoded as JPEG whatever its source format, so the bytes
                ' are lossy and any transparency is dropped.
                img.Save(ms, ImageFormat.Jpeg)
                Return ms.ToArray()
            End Using
        Catch ex As Exception
            WriteLog("Image2Arr", ex)
            Return Nothing
        End Try
    End Function
    ' Convert Binary To Image
    Public Shared Function Arr2Image(ByVal arr As Byte()) As Image
        ' A null or empty array gives Nothing without trying to decode.
        If arr Is Nothing OrElse arr.Length = 0 Then Return Nothing

        Try
            Using ms As New MemoryStream(arr)
                Using img As Image = Image.FromStream(ms)
                    ' An Image decoded from a stream needs that stream for its whole life. Copying
                    ' into a new Bitmap lets both the stream and the temporary image be disposed
                    ' here.
                    Return New Bitmap(img)
                End Using
            End Using
        Catch ex As Exception
            WriteLog("Arr2Image", ex)
            Return Nothing
        End Try
    End Function
    '  تفريغ جميع العناصر داخل الشاشة الحالية
    Public Shared Sub CLRForm(ByVal parent As Control)
        ' Resets every input control at every depth under parent. A failure on one control is
        ' logged and the rest are still cleared.
        If parent Is Nothing Then Exit Sub

        For Each ctrl As Control In parent.Controls
            Try
                If TypeOf ctrl Is TextBox Then
                    ctrl.Text = String.Empty

                ElseIf TypeOf ctrl Is ComboBox Then
                    Dim cb = DirectCast(ctrl, ComboBox)
                    ' A list with items goes back to its first item instead of to no selection.
                    ' Only an empty list is blanked.
                    If cb.Items.Count > 0 Then
                        cb.SelectedIndex = 0
                    Else
                        cb.SelectedIndex = -1
                        cb.Text = String.Empty
                    End If

                ElseIf TypeOf ctrl Is PictureBox Then
                    Dim pb = DirectCast(ctrl, PictureBox)
                    ' The old image is disposed, so it must not still be in use anywhere else when
                    ' the form is cleared.
                    If pb.Image IsNot Nothing Then pb.Image.Dispose()
                    pb.Image = Nothing

                ElseIf TypeOf ctrl Is DateTimePicker Then
                    Dim dt = DirectCast(ctrl, DateTimePicker)
                    ' Dates reset to the current date and time, not to a blank value.
                    dt.Value = DateTime.Now

                ElseIf TypeOf ctrl Is CheckBox Then
                    DirectCast(ctrl, CheckBox).Checked = False

                ElseIf TypeOf ctrl Is RadioButton Then
                    DirectCast(ctrl, RadioButton).Checked = False
                End If

                ' This recursion also reaches the contents of panels, group boxes and tab pages
                ' nested inside the form.
                CLRForm(ctrl)

            Catch ex As Exception
                WriteLog("CLRForm -> " & ctrl.Name, ex)
            End Try
        Next
    End Sub

    ' Function for Numric Textbox Control: Accept Float Character
    Public Shared Sub IsFloat(ByVal e As KeyPressEventArgs)
        ' Call from a KeyPress handler. Control keys such as Backspace pass through, digits and
        ' "." pass, and anything else is swallowed by setting Handled. For example, "a" is blocked
        ' and "7" is typed.
        If e Is Nothing Then Exit Sub

        Try
            Dim c As Char = e.KeyChar
            If Char.IsControl(c) Then Exit Sub

            If Not Char.IsDigit(c) AndAlso c <> CChar(".") Then
                e.Handled = True
            End If
        Catch ex As Exception
            WriteLog("IsFloat", ex)
        End Try
    End Sub
    ' Function for Numric Textbox Control: Accept Integer Character
    Public Shared Sub ISInteger(ByVal e As KeyPressEventArgs)
        ' Same as IsFloat, but "." is blocked too, so only digits and control keys reach the text
        ' box.
        If e Is Nothing Then Exit Sub

        Try
            Dim c As Char = e.KeyChar
            If Char.IsControl(c) Then Exit Sub

            If Not Char.IsDigit(c) Then
                e.Handled = True
            End If
        Catch ex As Exception
            WriteLog("ISInteger", ex)
        End Try
    End Sub

    ' توليد الكود 
    ' Parent_Code : الكود التعريفي الاب
    Public Shared Function GenerateCode(ByVal Parent_Code As Integer) As String
        ' Builds the next account code under a parent from the highest existing child code plus
        ' one. For example, if parent 12 already has a child with code 120005, the result is
        ' "120006".
        Try
            Using cn As New SqlClient.SqlConnection(Conction_DB.Connction_String)
                Using cmd As New SqlCommand("SELECT MAX(Code) FROM Accounts_Index WHERE ParentCode = @ParentCode", cn)
                    cmd.Parameters.Add("@ParentCode", SqlDbType.Int).Value = Parent_Code
                    cn.Open()
                    Dim lastCode = cmd.ExecuteScalar()
                    If lastCode IsNot Nothing AndAlso lastCode IsNot DBNull.Value Then
                        Return (Val(lastCode.ToString) + 1).ToString()
                    End If
                End Using
            End Using
            ' Reached when the parent has no children yet: parent 12 gives "120001".
            Return Parent_Code & "0001"
        Catch ex As Exception
            WriteLog("GenerateCode", ex)
            ' An empty string signals failure, so callers must check for it before saving.
            Return String.Empty
        End Try
    End Function

#End Region

#Region "Private"

    ' =========================
    ' Models for cached user settings & permissions
    ' =========================
    Private Class UserSettingInfo
        ''' <summary>
        ''' ControlFont is built from FontName, FontSize and StyleName when the settings are read,
        ''' so all four always describe the same font.
        ''' </summary>
        Public Property FontName As String
        Public Property FontSize As Single
        Public Property StyleName As String
        Public Property ForeColor As Color
        Public Property BackColor As Color
        Public Property ControlFont As Font
    End Class

    Private Class PermissionInfo
        ''' <summary>
        ''' Each flag defaults to False, so a new instance with nothing set grants no rights.
        ''' </summary>
        Public Property CanNew As Boolean
        Public Property CanSave As Boolean
        Public Property CanDelete As Boolean
        Public Property CanSearch As Boolean
        Public Property CanPrint As Boolean
    End Class

    ' =========================
    ' Cache helpers
    ' =========================
    Private Shared Function CloneCoins(ByVal source As Cls_Coins) As Cls_Coins
        ' Copies each currency field into a new object so the cached instance is never shared with
        ' callers.
        If source Is Nothing Then Return Nothing

        Return New Cls_Coins() With {
            .Coin_no = source.Coin_no,
            .Coin_Name = source.Coin_Name,
            .Coin_EName = source.Coin_EName,
            .Coin_Char = source.Coin_Char,
            .Coin_Rate = source.Coin_Rate,
            .Sub_Coin_Name = source.Sub_Coin_Name,
            .is_Coin_System = source.is_Coin_System,
            .State = source.State
        }
    End Function

    Private Shared Function MapDataRowToCoins(ByVal row As DataRow) As Cls_Coins
        ' Each column falls back to 0, Nothing or False when it is absent, null or fails to
        ' convert, so a partial row still produces an object.
        If row Is Nothing Then Return Nothing

        Return New Cls_Coins() With {
            .Coin_no = GetValue(Of Integer)(row, "Coin_no", 0),
            .Coin_Name = GetValue(Of String)(row, "Coin_Name", Nothing),
            .Coin_EName = GetValue(Of String)(row, "Coin_EName", Nothing),
            .Coin_Char = GetValue(Of String)(row, "Coin_Char", Nothing),
            .Coin_Rate = GetValue(Of Decimal)(row, "Coin_Rate", 0D),
            .Sub_Coin_Name = GetValue(Of String)(row, "Sub_Coin_Name", Nothing),
            .is_Coin_System = GetValue(Of Boolean)(row, "is_Coin_System", False),
            .State = GetValue(Of Boolean)(row, "State", False)
        }
    End Function

    Private Shared Function GetUserSetting() As UserSettingInfo
        ' Reads the current user's active display settings once per UserID. Later calls get a
        ' clone of the cached object, and no active row gives Nothing without caching anything.
        Try
            SyncLock CacheSync
                If _cachedUserSetting IsNot Nothing AndAlso _cachedUserSettingUserId = UserID Then
                    Return CloneUserSetting(_cachedUserSetting)
                End If
            End SyncLock

            ' Only a row flagged as active is used, and TOP 1 picks a single row if several are
            ' flagged.
            Dim sql As String = "SELECT TOP 1 * FROM UserSetting WHERE ActiveSett = 1 AND user_id = @user_id"

            Using cn As New SqlConnection(Conction_DB.Connction_String)
                Using cmd As New SqlCommand(sql, cn)
                    cmd.Parameters.Add("@user_id", SqlDbType.Int).Value = UserID
                    cn.Open()

                    Using dr As SqlDataReader = cmd.ExecuteReader()
                        If Not dr.Read() Then Return Nothing

                        Dim styleName As String = SafeGetString(dr, "StyleName")
                        ' Every named column has a positional fallback, ordinals 1 to 5, used when
                        ' the name is missing or its value is empty.
                        If String.IsNullOrWhiteSpace(styleName) Then styleName = SafeGetStringByOrdinal(dr, 3)

                        Dim fontName As String = SafeGetString(dr, "FontName")
                        If String.IsNullOrWhiteSpace(fontName) Then fontName = SafeGetStringByOrdinal(dr, 1)

                        Dim fontSize As Single = SafeGetSingle(dr, "FontSize")
                        If fontSize <= 0 Then fontSize = SafeGetSingleByOrdinal(dr, 2)
                        ' If neither the named nor the positional size is positive, the size falls
                        ' back to 8.
                        If fontSize <= 0 Then fontSize = 8.0F

                        Dim foreColorValue As Integer = SafeGetInt(dr, "ForeColor")
                        ' A zero colour counts as unset and triggers the positional fallback. A
                        ' stored Color.Black.ToArgb() value, for example, is negative, so it is
                        ' kept as is.
                        If foreColorValue = 0 Then foreColorValue = SafeGetIntByOrdinal(dr, 4)

                        Dim backColorValue As Integer = SafeGetInt(dr, "BackColor")
                        If backColorValue = 0 Then backColorValue = SafeGetIntByOrdinal(dr, 5)

                        Dim fontStyle As FontStyle = ConvertStyleNameToFontStyle(styleName)

                        ' A blank font name falls back to Tahoma and a blank style to the regular
                        ' style name. Colours are rebuilt from their ARGB integers.
                        Dim result As New UserSettingInfo() With {
                        .FontName = If(String.IsNullOrWhiteSpace(fontName), "Tahoma", fontName),
                        .FontSize = fontSize,
                        .StyleName = If(String.IsNullOrWhiteSpace(styleName), "عادي", styleName),
                        .ForeColor = Color.FromArgb(foreColorValue),
                        .BackColor = Color.FromArgb(backColorValue),
                        .ControlFont = New Font(If(String.IsNullOrWhiteSpace(fontName), "Tahoma", fontName), fontSize, fontStyle)
                    }

                        ' The cache keeps this instance, and the caller gets a clone with its own
                        ' Font.
                        SyncLock CacheSync
                            _cachedUserSettingUserId = UserID
                            _cachedUserSetting = result
                        End SyncLock

                        Return CloneUserSetting(result)
                    End Using
                End Using
            End Using

        Catch ex As Exception
            WriteLog("GetUserSetting", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Each clone gets a new Font from the same family, size and style, so a caller can dispose it
    ''' without affecting the cache.
    ''' </summary>
    Private Shared Function CloneUserSetting(ByVal source As UserSettingInfo) As UserSettingInfo
        If source Is Nothing Then Return Nothing

        Dim fnt As Font = Nothing
        If source.ControlFont IsNot Nothing Then
            fnt = New Font(source.ControlFont.FontFamily, source.ControlFont.Size, source.ControlFont.Style)
        End If

        Return New UserSettingInfo() With {
            .FontName = source.FontName,
            .FontSize = source.FontSize,
            .StyleName = source.StyleName,
            .ForeColor = source.ForeColor,
            .BackColor = source.BackColor,
            .ControlFont = fnt
        }
    End Function

    Private Shared Function NormalizeFormName(ByVal frm As Form) As String
        If frm Is Nothing Then Return String.Empty

        ' The form's Tag takes priority over its Name for the listed values. For example, Tag
        ' "SalePurch3" gives "frmSalePurch3", the four Mezan names are used unchanged, and any
        ' other Tag, or none, falls back to frm.Name.
        Dim name As String = Convert.ToString(frm.Tag)

        Select Case name
            Case "SalePurch2" : Return "frmSalePurch2"
            Case "SalePurch3" : Return "frmSalePurch3"
            Case "SalePurch4" : Return "frmSalePurch4"
            Case "SalePurch5" : Return "frmSalePurch5"
            Case "frmMezanMorg3a2", _
                 "frmMezanyaArba72", _
                 "frmMezanyaArba73", _
                 "frmMezanyaArba74"
                Return name
            Case Else
                Return frm.Name
        End Select
    End Function

    Private Shared Function GetPermissionInfo(ByVal frmName As String) As PermissionInfo
        If String.IsNullOrWhiteSpace(frmName) Then Return Nothing

        Try
            ' The key joins user and form, for example "5|frmSalePurch2", and the dictionary
            ' compares keys without regard to case.
            Dim cacheKey As String = UserID.ToString() & "|" & frmName

            SyncLock PermissionCache
                If PermissionCache.ContainsKey(cacheKey) Then
                    Return PermissionCache(cacheKey)
                End If
            End SyncLock

            Dim sql As String = _
                "SELECT TOP 1 IS_New, IS_Save, IS_Delete, IS_Search, IS_Print " & _
                "FROM User_Permissions " & _
                "INNER JOIN Forms ON User_Permissions.Form_id = Forms.id " & _
                "WHERE Forms.FormName = @FormName AND User_Permissions.user_id = @UserID"

            Dim result As PermissionInfo = Nothing

            Using cn As New SqlConnection(Conction_DB.Connction_String)
                Using cmd As New SqlCommand(sql, cn)
                    cmd.Parameters.Add("@FormName", SqlDbType.NVarChar, 255).Value = frmName
                    cmd.Parameters.Add("@UserID", SqlDbType.Int).Value = UserID

                    cn.Open()

                    Using dr As SqlDataReader = cmd.ExecuteReader()
                        If dr.Read() Then
                            result = New PermissionInfo() With {
                                .CanNew = SafeGetBoolean(dr, "IS_New"),
                                .CanSave = SafeGetBoolean(dr, "IS_Save"),
                                .CanDelete = SafeGetBoolean(dr, "IS_Delete"),
                                .CanSearch = SafeGetBoolean(dr, "IS_Search"),
                                .CanPrint = SafeGetBoolean(dr, "IS_Print")
                            }
                        End If
                    End Using
                End Using
            End Using

            ' Only found rows are cached, so a form with no permission row is queried again on
            ' every call.
            If result IsNot Nothing Then
                SyncLock PermissionCache
                    PermissionCache(cacheKey) = result
                End SyncLock
            End If

            Return result

        Catch ex As Exception
            WriteLog("GetPermissionInfo", ex)
            ' A failed query gives no rights (every flag False), not the no-row case's full rights.
            Return New PermissionInfo()
        End Try
    End Function

    ' =========================
    ' Permission/toolbar helpers
    ' =========================
    Private Shared Sub SetToolStripItemEnabled(ByVal toolStripCtrl As ToolStrip, ByVal itemName As String, ByVal enabled As Boolean)
        ' Disables the first tool strip item with the given name.
        If toolStripCtrl Is Nothing OrElse String.IsNullOrWhiteSpace(itemName) Then Exit Sub

        Try
            ' With True, Find also searches items nested in drop-downs, and it matches names
            ' without regard to case.
            Dim items = toolStripCtrl.Items.Find(itemName, True)
            If items IsNot Nothing AndAlso items.Length > 0 Then
                items(0).Enabled = enabled
            End If
        Catch ex As Exception
            WriteLog("SetToolStripItemEnabled", ex)
        End Try
    End Sub

    Private Shared Sub SetControlEnabled(ByVal parent As Control, ByVal controlName As String, ByVal enabled As Boolean)
        ' Finds the first control with this name at any depth under parent.
        If parent Is Nothing OrElse String.IsNullOrWhiteSpace(controlName) Then Exit Sub

        Try
            Dim ctrls = parent.Controls.Find(controlName, True)
            If ctrls IsNot Nothing AndAlso ctrls.Length > 0 Then
                ctrls(0).Enabled = enabled
            End If
        Catch ex As Exception
            WriteLog("SetControlEnabled", ex)
        End Try
    End Sub

    Private Shared Function FindFirstControl(ByVal parent As Control, ByVal controlName As String) As Control
        ' Returns the first control with this name at any depth, or Nothing when there is none or
        ' on error.
        If parent Is Nothing OrElse String.IsNullOrWhiteSpace(controlName) Then Return Nothing

        Try
            Dim ctrls = parent.Controls.Find(controlName, True)
            If ctrls IsNot Nothing AndAlso ctrls.Length > 0 Then
                Return ctrls(0)
            End If
        Catch ex As Exception
            WriteLog("FindFirstControl", ex)
        End Try

        Return Nothing
    End Function

    ' =========================
    ' DB helpers
    ' =========================
    Private Shared Function ExecuteScalarInt(ByVal sql As String, ByVal ParamArray parameters() As SqlParameter) As Integer
        ' Returns the first column of the first row as an Integer. Null, DBNull and any error all
        ' give 0, so callers cannot tell a failure from a real zero.
        Try
            Using cn As New SqlConnection(Conction_DB.Connction_String)
                Using cmd As New SqlCommand(sql, cn)
                    If parameters IsNot Nothing AndAlso parameters.Length > 0 Then
                        ' An SqlParameter can belong to only one command's collection, so each
                        ' call needs new parameter objects, as IsBranch_Main creates.
                        cmd.Parameters.AddRange(parameters)
                    End If

                    cn.Open()
                    Dim obj = cmd.ExecuteScalar()

                    If obj Is Nothing OrElse obj Is DBNull.Value Then Return 0
                    Return Convert.ToInt32(obj)
                End Using
            End Using
        Catch ex As Exception
            WriteLog("ExecuteScalarInt", ex)
            Return 0
        End Try
    End Function

    Private Shared Function ConvertStyleNameToFontStyle(ByVal styleName As String) As FontStyle
        ' Trims the name, then maps the Arabic bold, italic and bold-italic names to those styles.
        ' Any other name gives Regular.
        If String.IsNullOrWhiteSpace(styleName) Then Return FontStyle.Regular

        Select Case styleName.Trim()
            Case "عريض"
                Return FontStyle.Bold
            Case "مائل"
                Return FontStyle.Italic
            Case "عريض مائل"
                Return FontStyle.Bold Or FontStyle.Italic
            Case Else
                Return FontStyle.Regular
        End Select
    End Function

    Private Shared Function SafeGetString(ByVal reader As SqlDataReader, ByVal columnName As String) As String
        Try
            ' A missing column makes GetOrdinal throw, which gives an empty string here, and that
            ' empty string triggers the positional fallback in GetUserSetting.
            Dim ordinal As Integer = reader.GetOrdinal(columnName)
            If reader.IsDBNull(ordinal) Then Return String.Empty
            Return reader.GetString(ordinal)
        Catch
            Return String.Empty
        End Try
    End Function

    Private Shared Function SafeGetStringByOrdinal(ByVal reader As SqlDataReader, ByVal ordinal As Integer) As String
        Try
            If reader.IsDBNull(ordinal) Then Return String.Empty
            ' This goes through GetValue and Convert, so a column of any type yields text instead
            ' of failing the way GetString does on non-string columns.
            Return Convert.ToString(reader.GetValue(ordinal))
        Catch
            Return String.Empty
        End Try
    End Function

    Private Shared Function SafeGetInt(ByVal reader As SqlDataReader, ByVal columnName As String) As Integer
        Try
            Dim ordinal As Integer = reader.GetOrdinal(columnName)
            If reader.IsDBNull(ordinal) Then Return 0
            ' Convert accepts any numeric column type here. Values out of Int32 range, or that
            ' cannot convert, give 0.
            Return Convert.ToInt32(reader.GetValue(ordinal))
        Catch
            Return 0
        End Try
    End Function

    Private Shared Function SafeGetIntByOrdinal(ByVal reader As SqlDataReader, ByVal ordinal As Integer) As Integer
        Try
            If reader.IsDBNull(ordinal) Then Return 0
            Return Convert.ToInt32(reader.GetValue(ordinal))
        Catch
            Return 0
        End Try
    End Function

    Private Shared Function SafeGetSingle(ByVal reader As SqlDataReader, ByVal columnName As String) As Single
        Try
            Dim ordinal As Integer = reader.GetOrdinal(columnName)
            If reader.IsDBNull(ordinal) Then Return 0.0F
            ' Converts numeric columns of any type; null, a missing column or a failed conversion
            ' gives 0, which GetUserSetting treats as unset.
            Return Convert.ToSingle(reader.GetValue(ordinal))
        Catch
            Return 0.0F
        End Try
    End Function

    Private Shared Function SafeGetSingleByOrdinal(ByVal reader As SqlDataReader, ByVal ordinal As Integer) As Single
        Try
            If reader.IsDBNull(ordinal) Then Return 0.0F
            Return Convert.ToSingle(reader.GetValue(ordinal))
        Catch
            Return 0.0F
        End Try
    End Function

    Private Shared Function SafeGetBoolean(ByVal reader As SqlDataReader, ByVal columnName As String) As Boolean
        Try
            Dim ordinal As Integer = reader.GetOrdinal(columnName)
            If reader.IsDBNull(ordinal) Then Return False
            ' Convert.ToBoolean accepts a bit column or any numeric value, where non-zero means
            ' True. A missing column or a value that cannot convert gives False.
            Return Convert.ToBoolean(reader.GetValue(ordinal))
        Catch
            Return False
        End Try
    End Function

    Private Shared Function GetValue(Of T)(ByVal row As DataRow, ByVal columnName As String, Optional ByVal defaultValue As T = Nothing) As T
        Try
            ' A missing row, a missing column, a null value and a failed conversion all return
            ' defaultValue instead of throwing.
            If row Is Nothing Then Return defaultValue
            If Not row.Table.Columns.Contains(columnName) Then Return defaultValue
            If row.IsNull(columnName) Then Return defaultValue

            Dim val = row(columnName)

            If GetType(T) Is GetType(Boolean) Then
                ' Booleans go through Convert.ToBoolean and are boxed before the cast to T,
                ' because a direct cast from Boolean to a generic T is not allowed.
                Return CType(CObj(Convert.ToBoolean(val)), T)
            End If

            ' Every other type goes through ChangeType. For example, a numeric rate of 3.75
            ' becomes Decimal 3.75.
            Return CType(Convert.ChangeType(val, GetType(T)), T)

        Catch
            Return defaultValue
        End Try
    End Function

    Public Shared Sub WriteLog(ByVal Taitel As String, ByVal ex As Exception)
        Try
            ' Appends one block per exception to ErrorLog.txt next to the executable. A Nothing
            ' exception writes nothing.
            If ex Is Nothing Then Exit Sub

            Dim logPath As String = Path.Combine(Application.StartupPath, "ErrorLog.txt")

            Using sw As New StreamWriter(logPath, True)
                sw.WriteLine("========================================================")
                sw.WriteLine("Title       : " & Taitel)
                sw.WriteLine("Date        : " & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                sw.WriteLine("Type        : " & ex.GetType().FullName)
                sw.WriteLine("Message     : " & ex.Message)
                ' Only the first inner exception's message is recorded; deeper inner exceptions
                ' are not written.
                If ex.InnerException IsNot Nothing Then
                    sw.WriteLine("Inner Error : " & ex.InnerException.Message)
                End If
                sw.WriteLine("StackTrace  :")
                sw.WriteLine(ex.StackTrace)
                sw.WriteLine("========================================================")
                sw.WriteLine()
            End Using

        Catch
            ' منع تعطل النظام بسبب مشكلة في الـ Log
        End Try
    End Sub

#End Region

End Class
