' Loads and saves the scanner form's settings in two registry keys under HKEY_CURRENT_USER:
' "ljbscanconfig" for capture, watermark, naming and image options, and "ljbpathconfig" for the
' save folder. Values go between the registry, the Config object, the mWaterMark object and the
' form's controls, always as strings, with booleans written as lowercase "true" or "false".
' ConfigInit must run before SaveConfig, WriteRegistry or WriteSavePath, because only the read
' methods create the keys and the writers open them without checking for Nothing. Get_Set_Ctr then
' uses the loaded brightness and exposure to set the camera through KHCAPDLL.dll. A toolbar
' handler turns crop mode on and off.
Option Explicit On
Imports System.IO
Imports BarcodeImaging

Partial Public Class Scan
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Watermark settings object. ReadRegistry and SaveConfig copy its six fields to and from the
    ''' matching Config fields.
    ''' </summary>
    Public mWaterMark As Mywatermark
    ''' <summary>
    ''' Filled through the ByRef arguments of CAM_CtlGetA in Get_Set_Ctr. The same holds for the
    ''' brightness default and the exposure minimum and maximum below.
    ''' </summary>
    Public 曝光默认值 As Integer
    Dim 亮度默认值 As Integer
    Public 曝光最小值 As Integer
    Public 曝光最大值 As Integer
    ''' <summary>
    ''' Cursor loaded from the Cursors folder while crop mode is on.
    ''' </summary>
    Private myCursor As Cursor
    ''' <summary>
    ''' Holds every persisted setting. Its fields map one to one onto the registry value names
    ''' written in WriteRegistry.
    ''' </summary>
    Public Config As configObject
    ''' <summary>
    ''' Crop-mode flag, False until the crop button turns it on.
    ''' </summary>
    Dim isCut As Boolean


    ''' <summary>
    ''' Camera parameter read. Range, step, default, flag and current value all come back through
    ''' ByRef arguments, and the Integer result is ignored by every caller shown.
    ''' </summary>
    Declare Function CAM_ProGetA Lib "KHCAPDLL.dll" (ByVal id As Integer, ByRef min As Integer, ByRef max As Integer, ByRef ste As Integer, ByRef def As Integer, ByRef flag As Integer, ByRef val As Integer) As Integer
    ''' <summary>
    ''' Camera parameter write, used only for brightness (id 0) in Get_Set_Ctr.
    ''' </summary>
    Declare Function CAM_ProSetA Lib "KHCAPDLL.dll" (ByVal id As Integer, ByVal val As Integer, ByVal flag As Integer) As Integer
    '初始化设置控件
    Declare Function CAM_CtlGetA Lib "KHCAPDLL.dll" (ByVal id As Integer, ByRef min As Integer, ByRef max As Integer, ByRef ste As Integer, ByRef def As Integer, ByRef flag As Integer, ByRef val As Integer) As Integer
    ''' <summary>
    ''' Control write, used only for exposure (id &amp;H4) in Get_Set_Ctr.
    ''' </summary>
    Declare Function CAM_CtlSetA Lib "KHCAPDLL.dll" (ByVal id As Integer, ByVal val As Integer, ByVal flag As Integer) As Integer


    ''' <summary>
    ''' 设置和读取摄像头参数的值赋值控件
    ''' </summary>
    Private Sub Get_Set_Ctr()
        Dim min, max, ste, flag, val As Integer
        ' 100 is the value ReadRegistry stores for "brightness" when it writes defaults. Anything
        ' above 99 therefore means no brightness has been saved yet, and the camera's own default
        ' is taken without calling CAM_ProSetA.
        If (Config.亮度值 > 99) Then
            ' The literal 0 arguments are ByRef, so VB passes temporaries and the camera's flag
            ' and current value are dropped here.
            CAM_ProGetA(0, min, max, ste, 亮度默认值, 0, 0)     '读取摄像头参数：亮度值，若设置值大于99（即创建配置文件里没有数据时，用默认值）
            ' Minimum and Maximum are set before Value because a TrackBar throws
            ' ArgumentOutOfRangeException when Value lies outside its range.
            TrackBar亮度.Minimum = min
            TrackBar亮度.Maximum = max
            Config.亮度值 = 亮度默认值
            TrackBar亮度.Value = Config.亮度值
            Label亮度.Text = Config.亮度值
        Else
            CAM_ProGetA(0, min, max, ste, 亮度默认值, flag, val)     '读取摄像头参数：亮度值
            TrackBar亮度.Minimum = min
            TrackBar亮度.Maximum = max
            ' Out-of-range saved values fall back to the camera default. For example, if the
            ' camera reports 0 to 64 and the stored value is 80, the default is used and later
            ' saved.
            If (Config.亮度值 < min Or Config.亮度值 > max) Then
                Config.亮度值 = 亮度默认值
            End If
            ' Only this branch pushes brightness to the camera, so a stored value is reapplied on
            ' each call while a fresh default is not.
            CAM_ProSetA(0, Config.亮度值, &H2)       '设置摄像头参数：亮度值
            TrackBar亮度.Value = Config.亮度值
            Label亮度.Text = Config.亮度值
        End If

        '曝光设置
        If (Config.是否自动曝光 = False) Then
            ' Same 100 marker as brightness, written by ReadRegistry for "exposure".
            If (Config.曝光值 > 99) Then
                CAM_CtlGetA(&H4, 曝光最小值, 曝光最大值, ste, 曝光默认值, 0, 0) '读取摄像头参数：曝光值，若设置值大于99（即创建配置文件里没有数据时，用默认值）
                TrackBar曝光.Minimum = 曝光最小值 'min
                TrackBar曝光.Maximum = 曝光最大值 'max 
                ' With no saved exposure, the start value is two steps above the minimum. For
                ' example, with a range of 1 to 10 it starts at 3; with a range of 1 to 2, 3 is
                ' out of range and the next check replaces it with the default.
                Config.曝光值 = 曝光最小值 + 2
                If (Config.曝光值 < 曝光最小值 Or Config.曝光值 > 曝光最大值) Then
                    Config.曝光值 = 曝光默认值
                End If
                TrackBar曝光.Value = Config.曝光值
                ' Manual exposure is sent to the camera in both sub-branches, unlike auto mode
                ' below.
                CAM_CtlSetA(&H4, Config.曝光值, 0) '设置摄像头参数：曝光值
                Label曝光.Text = Config.曝光值
            Else
                CAM_CtlGetA(&H4, 曝光最小值, 曝光最大值, ste, 曝光默认值, 0, 0) '读取摄像头参数：曝光值
                TrackBar曝光.Minimum = 曝光最小值 'min
                TrackBar曝光.Maximum = 曝光最大值 'max 
                If (Config.曝光值 < 曝光最小值 Or Config.曝光值 > 曝光最大值) Then
                    Config.曝光值 = 曝光默认值
                End If
                CAM_CtlSetA(&H4, Config.曝光值, 0) '设置摄像头参数：曝光值
                TrackBar曝光.Value = Config.曝光值
                Label曝光.Text = Config.曝光值
            End If
            CheckBox自动曝光.Checked = False
        Else
            ' In auto mode the camera default replaces the stored exposure, and CAM_CtlSetA is not
            ' called. A later WriteRegistry therefore saves that default, not the earlier manual
            ' value.
            CAM_CtlGetA(&H4, 曝光最小值, 曝光最大值, ste, 曝光默认值, 0, 0)
            TrackBar曝光.Minimum = 曝光最小值 'min
            TrackBar曝光.Maximum = 曝光最大值 'max
            Config.曝光值 = 曝光默认值
            TrackBar曝光.Value = Config.曝光值
            Label曝光.Text = Config.曝光值
            CheckBox自动曝光.Checked = True
        End If
        ' Gives the check box the same state that each branch above already set.
        CheckBox自动曝光.Checked = Config.是否自动曝光

    End Sub

    '初始化注册表,获取保存路径
    Public Sub ConfigInit()
        Dim path As String
        ' Default save folder beside the executable. ReadSavePath uses it only when no path has
        ' been stored.
        path = My.Application.Info.DirectoryPath + "\MyIMG"
        TextBox文件目录.Text = path
        ' Runs before ReadRegistry. It creates the "ljbpathconfig" key that WriteSavePath needs.
        ReadSavePath(path)
        ' Creates or loads "ljbscanconfig", which WriteRegistry opens without creating.
        ReadRegistry()
    End Sub

    ''' <summary>
    ''' Collects the current combo box and watermark choices into Config, then writes both registry
    ''' keys. The other Config fields are written as they currently stand.
    ''' </summary>
    Sub SaveConfig()

        Config.文件格式Index = ComboBox文件类型.SelectedIndex
        Config.颜色格式Index = ComboBox颜色格式.SelectedIndex

        Config.水印内容 = mWaterMark.水印内容
        Config.字体Index = mWaterMark.字体Index
        Config.水印颜色选择Index = mWaterMark.colorIndex
        Config.水印偏移X = mWaterMark.offsetX
        Config.水印偏移Y = mWaterMark.offsetY
        Config.是否添加时间 = mWaterMark.isAddTime

        ' Both writers throw NullReferenceException if their key does not exist yet, which is why
        ' ConfigInit must come first.
        WriteRegistry()
        WriteSavePath()
    End Sub


    ''' <summary>
    ''' Handles three cases: no key (create it and write defaults), a key with values (load them
    ''' into Config, mWaterMark and the controls), and an empty key (write the same defaults). It
    ''' returns True in every case that does not throw.
    ''' </summary>
    Public Function ReadRegistry() As Boolean
        Dim objReg As Microsoft.Win32.RegistryKey
        Dim objRegCB As Microsoft.Win32.RegistryKey
        objRegCB = My.Computer.Registry.CurrentUser
        ' Opened writable so the default values can be stored into an existing but empty key.
        objReg = objRegCB.OpenSubKey("ljbscanconfig", True)
        If objReg Is Nothing Then
            objReg = objRegCB.CreateSubKey("ljbscanconfig")

            ComboBox文件类型.SelectedIndex = 0
            ComboBox颜色格式.SelectedIndex = 0

            NameRule.TextBox命名.Text = "IMG"
            mWaterMark.水印内容 = "WaterMark"
            mWaterMark.字体Index = 0
            mWaterMark.colorIndex = 0
            mWaterMark.offsetX = 0
            mWaterMark.offsetY = 0
            mWaterMark.isAddTime = False
            Config.图像序号 = 0
            Config.文件格式Index = ComboBox文件类型.SelectedIndex
            Config.颜色格式Index = ComboBox颜色格式.SelectedIndex

            Config.水印内容 = mWaterMark.水印内容
            Config.字体Index = mWaterMark.字体Index
            Config.水印颜色选择Index = mWaterMark.colorIndex
            Config.水印偏移X = mWaterMark.offsetX
            Config.水印偏移Y = mWaterMark.offsetY
            Config.是否添加时间 = mWaterMark.isAddTime

            Config.secCamTop = Panel11.Top
            Config.secCamLeft = Panel11.Left

            ' These 100 values are the markers Get_Set_Ctr reads as "nothing saved".
            Config.亮度值 = 100
            Config.曝光值 = 100
            Config.是否自动曝光 = True
            Config.命名方式 = 1
            Config.命名规则 = "img"
            Config.是否纠偏 = False

            Config.是否多图裁剪 = False

            Config.图像质量 = 50


            ' Numbers are stored as strings so the load branch can parse them back with CInt.
            objReg.SetValue("ImgIndex", CStr(Config.图像序号))
            objReg.SetValue("FileIndex", CStr(Config.文件格式Index))
            objReg.SetValue("ColorIndex", CStr(Config.颜色格式Index))

            objReg.SetValue("WaterString", Config.水印内容)
            objReg.SetValue("FontIndex", CStr(Config.字体Index))
            objReg.SetValue("WaterColor", CStr(Config.水印颜色选择Index))
            objReg.SetValue("OffSetX", CStr(Config.水印偏移X))
            objReg.SetValue("OffSetY", CStr(Config.水印偏移Y))

            If Config.是否添加时间 Then
                objReg.SetValue("IsAddTime", "true")
            Else
                objReg.SetValue("IsAddTime", "false")
            End If

            objReg.SetValue("secCamTop", CStr(Config.secCamTop))
            objReg.SetValue("secCamLeft", CStr(Config.secCamLeft))

            objReg.SetValue("brightness", CStr(Config.亮度值))
            objReg.SetValue("exposure", CStr(Config.曝光值))

            If Config.是否自动曝光 Then
                objReg.SetValue("AutoExposure", "true")
            Else
                objReg.SetValue("AutoExposure", "false")
            End If
            objReg.SetValue("NameType", CStr(Config.命名方式))
            objReg.SetValue("NameRule", Config.命名规则)
            If Config.是否纠偏 Then
                objReg.SetValue("iscorrect", "true")
            Else
                objReg.SetValue("iscorrect", "false")
            End If

            If Config.是否多图裁剪 Then
                objReg.SetValue("ismorecut", "true")
            Else
                objReg.SetValue("ismorecut", "false")
            End If

            objReg.SetValue("ImgQuality", CStr(Config.图像质量))

        Else
            ' Once any value exists, all of them must exist. GetValue returns Nothing for a
            ' missing name, and the following ToString then throws NullReferenceException.
            If objReg.ValueCount > 0 Then
                Dim obj As Object


                obj = objReg.GetValue("ImgIndex")
                ' CInt throws InvalidCastException if the stored text is not numeric, for example
                ' after a manual edit.
                Config.图像序号 = CInt(obj.ToString())

                obj = objReg.GetValue("FileIndex")
                Config.文件格式Index = CInt(obj.ToString())
                ' Setting SelectedIndex throws ArgumentOutOfRangeException if the stored index is
                ' beyond the combo box's items.
                ComboBox文件类型.SelectedIndex = Config.文件格式Index

                obj = objReg.GetValue("ColorIndex")
                Config.颜色格式Index = CInt(obj.ToString())
                ComboBox颜色格式.SelectedIndex = Config.颜色格式Index

                obj = objReg.GetValue("WaterString")
                Config.水印内容 = obj.ToString()
                mWaterMark.水印内容 = Config.水印内容

                obj = objReg.GetValue("FontIndex")
                Config.字体Index = CInt(obj.ToString())
                mWaterMark.字体Index = Config.字体Index

                obj = objReg.GetValue("WaterColor")
                Config.水印颜色选择Index = CInt(obj.ToString())
                mWaterMark.colorIndex = Config.水印颜色选择Index

                obj = objReg.GetValue("OffSetX")
                Config.水印偏移X = CInt(obj.ToString())
                mWaterMark.offsetX = Config.水印偏移X

                obj = objReg.GetValue("OffSetY")
                Config.水印偏移Y = CInt(obj.ToString())
                mWaterMark.offsetY = Config.水印偏移Y

                obj = objReg.GetValue("IsAddTime")
                ' Only the exact lowercase string "true" gives True. "True" or any other text
                ' reads as False, matching the lowercase form every writer uses.
                If obj.ToString().Equals("true") Then
                    Config.是否添加时间 = True
                Else
                    Config.是否添加时间 = False
                End If
                mWaterMark.isAddTime = Config.是否添加时间

                obj = objReg.GetValue("secCamTop")
                Config.secCamTop = CInt(obj.ToString())
                Panel10.Top = Config.secCamTop

                obj = objReg.GetValue("secCamLeft")
                Config.secCamLeft = CInt(obj.ToString())
                Panel10.Left = Config.secCamLeft

                obj = objReg.GetValue("brightness")
                Config.亮度值 = CInt(obj.ToString())

                obj = objReg.GetValue("exposure")
                Config.曝光值 = CInt(obj.ToString())

                obj = objReg.GetValue("AutoExposure")
                If (obj.ToString().Equals("true")) Then
                    Config.是否自动曝光 = True

                Else
                    Config.是否自动曝光 = False

                End If
                obj = objReg.GetValue("NameType")
                ' Values outside 0 to 255 make CByte throw OverflowException.
                Config.命名方式 = CByte(CInt(obj.ToString()))

                obj = objReg.GetValue("NameRule")
                Config.命名规则 = obj.ToString()

                obj = objReg.GetValue("OpenSecCam")

                obj = objReg.GetValue("iscorrect")
                If obj.ToString().Equals("true") Then
                    Config.是否纠偏 = True
                Else
                    Config.是否纠偏 = False
                End If


                obj = objReg.GetValue("ismorecut")
                If obj.ToString().Equals("true") Then
                    Config.是否多图裁剪 = True
                Else
                    Config.是否多图裁剪 = False
                End If


                obj = objReg.GetValue("ImgQuality")
                Config.图像质量 = CInt(obj.ToString())
                ' Must lie inside the track bar's range or the assignment throws. The label then
                ' shows it with a percent sign, for example 50 becomes "50%".
                TrackBar图像质量.Value = Config.图像质量
                Label图像质量.Text = CStr(TrackBar图像质量.Value) + "%"

                ' The single and multiple crop radio buttons mirror "ismorecut".
                If Config.是否多图裁剪 = False Then
                    RadioButton单图.Checked = True
                Else
                    RadioButton多图.Checked = True
                End If

                ' Both radio buttons can be chosen only while correction ("iscorrect") is on.
                If Config.是否纠偏 = False Then
                    RadioButton单图.Enabled = False
                    RadioButton多图.Enabled = False

                Else
                    RadioButton单图.Enabled = True
                    RadioButton多图.Enabled = True

                End If
                CheckBox自动纠偏.Checked = Config.是否纠偏

            Else
                ' Same defaults as the missing-key branch, written into the key that already
                ' exists.
                ComboBox文件类型.SelectedIndex = 0
                ComboBox颜色格式.SelectedIndex = 0

                NameRule.TextBox命名.Text = "IMG"
                mWaterMark.水印内容 = "WaterMark"
                mWaterMark.字体Index = 0
                mWaterMark.colorIndex = 0
                mWaterMark.offsetX = 0
                mWaterMark.offsetY = 0
                mWaterMark.isAddTime = False
                Config.图像序号 = 0
                Config.文件格式Index = ComboBox文件类型.SelectedIndex
                Config.颜色格式Index = ComboBox颜色格式.SelectedIndex

                Config.水印内容 = mWaterMark.水印内容
                Config.字体Index = mWaterMark.字体Index
                Config.水印颜色选择Index = mWaterMark.colorIndex
                Config.水印偏移X = mWaterMark.offsetX
                Config.水印偏移Y = mWaterMark.offsetY
                Config.是否添加时间 = mWaterMark.isAddTime

                Config.secCamTop = Panel11.Top
                Config.secCamLeft = Panel11.Left

                Config.亮度值 = 100
                Config.曝光值 = 100
                Config.是否自动曝光 = True
                Config.命名方式 = 1
                Config.命名规则 = "img"
                Config.是否纠偏 = False

                Config.是否多图裁剪 = False

                Config.图像质量 = 50


                objReg.SetValue("ImgIndex", CStr(Config.图像序号))
                objReg.SetValue("FileIndex", CStr(Config.文件格式Index))
                objReg.SetValue("ColorIndex", CStr(Config.颜色格式Index))

                objReg.SetValue("WaterString", Config.水印内容)
                objReg.SetValue("FontIndex", CStr(Config.字体Index))
                objReg.SetValue("WaterColor", CStr(Config.水印颜色选择Index))
                objReg.SetValue("OffSetX", CStr(Config.水印偏移X))
                objReg.SetValue("OffSetY", CStr(Config.水印偏移Y))

                If Config.是否添加时间 Then
                    objReg.SetValue("IsAddTime", "true")
                Else
                    objReg.SetValue("IsAddTime", "false")
                End If

                objReg.SetValue("secCamTop", CStr(Config.secCamTop))
                objReg.SetValue("secCamLeft", CStr(Config.secCamLeft))

                objReg.SetValue("brightness", CStr(Config.亮度值))
                objReg.SetValue("exposure", CStr(Config.曝光值))

                If Config.是否自动曝光 Then
                    objReg.SetValue("AutoExposure", "true")
                Else
                    objReg.SetValue("AutoExposure", "false")
                End If
                objReg.SetValue("NameType", CStr(Config.命名方式))
                objReg.SetValue("NameRule", Config.命名规则)
                If Config.是否纠偏 Then
                    objReg.SetValue("iscorrect", "true")
                Else
                    objReg.SetValue("iscorrect", "false")
                End If


                If Config.是否多图裁剪 Then
                    objReg.SetValue("ismorecut", "true")
                Else
                    objReg.SetValue("ismorecut", "false")
                End If

                objReg.SetValue("ImgQuality", CStr(Config.图像质量))

            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Sets TextBox文件目录 to the folder to save into and makes sure that folder exists. A stored
    ''' "savepath" wins over the savefolder argument, and the chosen path is stored when none was
    ''' saved.
    ''' </summary>
    Public Function ReadSavePath(ByVal savefolder As String) As Boolean
        Dim objReg As Microsoft.Win32.RegistryKey
        Dim objRegCB As Microsoft.Win32.RegistryKey
        objRegCB = My.Computer.Registry.CurrentUser
        objReg = objRegCB.OpenSubKey("ljbpathconfig", True)
        If objReg Is Nothing Then
            ' Dir with default attributes does not match a folder, so CreateDirectory may run for
            ' an existing folder. CreateDirectory leaves an existing folder as it is.
            If Dir(savefolder) = "" Then
                System.IO.Directory.CreateDirectory(savefolder)
            End If
            TextBox文件目录.Text = savefolder
            ' Creating the key here is what lets WriteSavePath open it later.
            objReg = objRegCB.CreateSubKey("ljbpathconfig")
            objReg.SetValue("savepath", TextBox文件目录.Text)
        Else
            If objReg.ValueCount > 0 Then
                Dim obj As Object
                ' A key with values but no "savepath" makes ToString throw NullReferenceException.
                obj = objReg.GetValue("savepath")
                TextBox文件目录.Text = obj.ToString()
                ' A stored folder that has since been removed is recreated, not replaced by the
                ' default.
                If Dir(TextBox文件目录.Text) = "" Then
                    '不存在保存文件路径时， 创建路径文件夹
                    System.IO.Directory.CreateDirectory(TextBox文件目录.Text)

                End If
            Else
                If Dir(savefolder) = "" Then
                    System.IO.Directory.CreateDirectory(savefolder)
                End If
                TextBox文件目录.Text = savefolder
                objReg.SetValue("savepath", TextBox文件目录.Text)
            End If

        End If
        Return True
    End Function

    ''' <summary>
    ''' Writes every Config setting to "ljbscanconfig" in the string forms that ReadRegistry parses
    ''' back. It returns True whenever it does not throw.
    ''' </summary>
    Public Function WriteRegistry() As Boolean
        Dim objReg As Microsoft.Win32.RegistryKey
        Dim objRegCB As Microsoft.Win32.RegistryKey
        objRegCB = My.Computer.Registry.CurrentUser
        ' OpenSubKey returns Nothing if ReadRegistry has not created the key yet, and the next
        ' SetValue then throws.
        objReg = objRegCB.OpenSubKey("ljbscanconfig", True)
        objReg.SetValue("ImgIndex", CStr(Config.图像序号))
        objReg.SetValue("FileIndex", CStr(Config.文件格式Index))
        objReg.SetValue("ColorIndex", CStr(Config.颜色格式Index))

        objReg.SetValue("WaterString", Config.水印内容)
        objReg.SetValue("FontIndex", CStr(Config.字体Index))
        objReg.SetValue("WaterColor", CStr(Config.水印颜色选择Index))
        objReg.SetValue("OffSetX", CStr(Config.水印偏移X))
        objReg.SetValue("OffSetY", CStr(Config.水印偏移Y))

        ' The lowercase strings match the exact "true" comparison in ReadRegistry.
        If Config.是否添加时间 Then
            objReg.SetValue("IsAddTime", "true")
        Else
            objReg.SetValue("IsAddTime", "false")
        End If

        objReg.SetValue("secCamTop", CStr(Config.secCamTop))
        objReg.SetValue("secCamLeft", CStr(Config.secCamLeft))

        objReg.SetValue("brightness", CStr(Config.亮度值))
        objReg.SetValue("exposure", CStr(Config.曝光值))

        If Config.是否自动曝光 Then
            objReg.SetValue("AutoExposure", "true")
        Else
            objReg.SetValue("AutoExposure", "false")
        End If
        ' Stored as the string form of the byte, read back through CInt and CByte.
        objReg.SetValue("NameType", CStr(Config.命名方式))
        objReg.SetValue("NameRule", Config.命名规则)
        If Config.是否纠偏 Then
            objReg.SetValue("iscorrect", "true")
        Else
            objReg.SetValue("iscorrect", "false")
        End If

        If Config.是否多图裁剪 Then
            objReg.SetValue("ismorecut", "true")
        Else
            objReg.SetValue("ismorecut", "false")
        End If

        objReg.SetValue("ImgQuality", CStr(Config.图像质量))
        Return True
    End Function

    Public Function WriteSavePath() As Boolean
        Dim objReg As Microsoft.Win32.RegistryKey
        Dim objRegCB As Microsoft.Win32.RegistryKey
        objRegCB = My.Computer.Registry.CurrentUser
        ' Expects the key that ReadSavePath creates. ConfigInit must run first.
        objReg = objRegCB.OpenSubKey("ljbpathconfig", True)
        objReg.SetValue("savepath", TextBox文件目录.Text)
        Return True
    End Function

    ''' <summary>
    ''' Turns crop mode on and off. It does nothing while isOpenMainCam is False, so the flag and
    ''' cursor stay as they were.
    ''' </summary>
    Private Sub ToolStripButton裁剪_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton裁剪.Click
        If Me.isOpenMainCam Then
            If Me.isCut = False Then
                isCut = True
                ' The Cursor constructor throws if the cursor file is missing from the Cursors
                ' folder beside the executable. A new Cursor is created on every switch-on.
                myCursor = New Cursor(My.Application.Info.DirectoryPath & "\Cursors\cross_il.cur")
                Me.Cursor = myCursor
            Else
                isCut = False
                ' Leaving crop mode restores the system default cursor, not a cursor saved before
                ' crop mode began.
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub
End Class
