' Lets the user pick which attendance fields go into a custom export format, and in what order,
' then saves that choice to the application's config file. On load, a full field list is built and
' the names in ExistingExportList are parsed and removed from it. The two list boxes are then
' filled with the remaining fields and the chosen fields. The add and remove buttons move
' RecordList items between the boxes, and LoadUpdate resets the buttons after each move. Saving
' joins the chosen box's names in display order and writes them to the CustomExportFormat app
' setting.
Imports eTimeTrackLiteLibrary.Data.Common

Imports System.Configuration

Public Class frmCustomFormat

    Dim ExportedList As New ArrayList
    Dim arrAvailableField As ArrayList
    Dim arrAllField As New ArrayList
    Dim objError As New ErrorObj
    Public ExistingExportList As String

    Private Sub frmCustomFormat_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The order matters: GetAvailableField needs both arrAllField and ExportedList filled,
        ' loadDefaults reads the arrAvailableField it sets, and LoadUpdate must run after the
        ' boxes hold their items.
        GetAllFlieds()
        GetExportedField()
        GetAvailableField()
        loadDefaults()
        LoadUpdate()

    End Sub
    Private Sub GetAllFlieds()
        Dim strField As String = ""
        Dim strtempField As Integer

        ' The trailing comma is needed, because the loop cuts text up to each comma; a last name
        ' without one would make IndexOf return -1 and Substring throw.
        strField = "EmployeeCode,EmployeeName,EmployeeRFIDNumber,AttendanceDate,CompanySName,DepartmentSName,CategorySName,Designation,EmployementType,InTime,InDeviceId,OutTime,OutDeviceId,Status,StatusCode,Duration,LateBy,Earlyby,Overtime,IsOnLeave,LeaveType,IsonSpecialOff,SpecialOffDuration,PunchRecords,ShiftSName,InDateTime,OutDateTime,InDate,OutDate,LossOfShiftHours,LeaveDuration,"

        Dim objFieldDetail As New RecordList

        While strField.Length > 0
            objFieldDetail = New RecordList
            objFieldDetail.Name = strField.Substring(0, strField.IndexOf(","))
            objFieldDetail.Valuename = strField.Substring(0, strField.IndexOf(","))

            arrAllField.Add(objFieldDetail)

            ' This is the length of the text after the first comma; for "InDate,OutDate," the
            ' comma is at 6 and the length is 15, so 15-6-1=8 characters ("OutDate,") remain.
            strtempField = strField.Length - strField.IndexOf(",") - 1
            strField = strField.Substring(strField.IndexOf(",") + 1, strtempField)

            objFieldDetail = Nothing
        End While


    End Sub

   
    ''' <summary>
    ''' Each button pair is enabled only when its source box has items.
    ''' </summary>
    Private Sub LoadUpdate()

        If lst_exportToCsv.Items.Count <= 0 Then
            btn_Remove.Enabled = False
            btn_RemoveAll.Enabled = False
        Else
            btn_Remove.Enabled = True
            btn_RemoveAll.Enabled = True

        End If
        If lst_AvailableField.Items.Count <= 0 Then
            btn_add.Enabled = False
            btn_addAll.Enabled = False
        Else
            btn_add.Enabled = True
            btn_addAll.Enabled = True

        End If

    End Sub


    ''' <summary>
    ''' Removes each already-exported field from arrAllField by matching Valuename. Exit For stops
    ''' the scan after RemoveAt, so the shifted indexes are never used. Exported names not in the
    ''' full list remove nothing.
    ''' </summary>
    Private Sub GetAvailableField()

        For i As Int32 = 0 To ExportedList.Count - 1
            For j As Int32 = 0 To arrAllField.Count - 1
                If (CType(arrAllField(j), RecordList).Valuename = CType(ExportedList(i), RecordList).Valuename) Then
                    arrAllField.RemoveAt(j)
                    Exit For
                End If
            Next
        Next
        ' arrAvailableField refers to the same list as arrAllField, not a copy.
        arrAvailableField = arrAllField
    End Sub

    Private Sub loadDefaults()

        ' Both boxes show and return each RecordList's value name.
        lst_AvailableField.DisplayMember = "ValueName"
        lst_AvailableField.ValueMember = "ValueName"


        lst_exportToCsv.DisplayMember = "ValueName"
        lst_exportToCsv.ValueMember = "ValueName"

        Dim i As Int32 = 0
        While (i < arrAvailableField.Count)
            lst_AvailableField.Items.Add(arrAvailableField(i))
            i = i + 1
        End While

        i = 0
        While (i < ExportedList.Count)
            lst_exportToCsv.Items.Add((ExportedList(i)))
            i = i + 1
        End While

    End Sub

    ''' <summary>
    ''' Turns the saved comma list into RecordList entries whose Name and Valuename are equal,
    ''' keeping the saved order and any repeats.
    ''' </summary>
    Private Sub GetExportedField()
        objError = New ErrorObj

        Dim strtext As String
        Dim separate() As String

        strtext = ExistingExportList

        ' ExistingExportList must be set before the form loads, because Split is called on it
        ' directly. An empty format gives no names.
        separate = strtext.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)

        If separate.Count > 0 Then

            For index As Int32 = 0 To separate.Count - 1
                Dim objFieldDetail As New RecordList
                objFieldDetail.Valuename = separate(index)
                objFieldDetail.Name = separate(index)
                ExportedList.Add(objFieldDetail)
                objFieldDetail = Nothing
            Next

        End If

    End Sub

    ''' <summary>
    ''' Builds a comma list in box order: InTime and OutTime give "InTime,OutTime," and then
    ''' "InTime,OutTime" after TrimEnd. An empty box skips the config write and keeps the previous
    ''' format, but the message is still shown.
    ''' </summary>
    Private Sub btn_SaveFormat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_SaveFormat.Click
        Dim AllItem As String = ""

        For index As Int32 = 0 To lst_exportToCsv.Items.Count - 1
            AllItem = AllItem + CType(lst_exportToCsv.Items(index), RecordList).Valuename + ","
            ExportedList.Add(lst_exportToCsv.Items(index))
        Next

        If Not (AllItem = "") Then
            Dim objconfig As System.Configuration.Configuration = System.Configuration.ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
            AllItem = AllItem.TrimEnd(",")
            ' The CustomExportFormat key must already exist in appSettings, because Settings(key)
            ' returns Nothing for a missing key.
            objconfig.AppSettings.Settings("CustomExportFormat").Value = AllItem
            objconfig.Save(ConfigurationSaveMode.Modified)
            ' Later ConfigurationManager.AppSettings reads then see the saved value instead of the
            ' cached one.
            System.Configuration.ConfigurationManager.RefreshSection("appSettings")
        End If

        MessageBox.Show("Saved successfully")
        Me.Close()
    End Sub

    Private Sub btn_add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_add.Click
        If (lst_AvailableField.SelectedItems.Count > 0) Then
            ' Only SelectedItem moves, so just one item moves even when several are selected.
            lst_exportToCsv.Items.Add(lst_AvailableField.SelectedItem)
            lst_AvailableField.Items.Remove(lst_AvailableField.SelectedItem)
            LoadUpdate()
        End If
    End Sub

    Private Sub btn_addAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_addAll.Click
        ' Always taking item 0 until the box is empty keeps indexes valid during removal and
        ' preserves the order.
        While lst_AvailableField.Items.Count > 0
            lst_exportToCsv.Items.Add(lst_AvailableField.Items(0))
            lst_AvailableField.Items.Remove(lst_AvailableField.Items(0))
        End While
        LoadUpdate()
    End Sub

    Private Sub btn_Remove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Remove.Click
        If (lst_exportToCsv.SelectedItems.Count > 0) Then
            lst_AvailableField.Items.Add(lst_exportToCsv.SelectedItem)
            lst_exportToCsv.Items.Remove(lst_exportToCsv.SelectedItem)
            LoadUpdate()
        End If
    End Sub

    Private Sub btn_RemoveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_RemoveAll.Click
        While lst_exportToCsv.Items.Count > 0
            lst_AvailableField.Items.Add(lst_exportToCsv.Items(0))
            lst_exportToCsv.Items.Remove(lst_exportToCsv.Items(0))
        End While
        LoadUpdate()
    End Sub

    ''' <summary>
    ''' Closing here discards any moves that were not saved.
    ''' </summary>
    Private Sub btn_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Close.Click
        Me.Close()
    End Sub
End Class
