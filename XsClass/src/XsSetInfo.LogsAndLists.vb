' This part of XsSetInfo runs an optional print-aid feature, writes daily log files, and exposes
' the sale's lists and current items as properties. LoadPrintAidList reads a print list from the
' folder above the application base, stores it in PrintAidList and loads its templates. PrintAid
' then prints through that list only when the usePrintAid parameter is on, the list exists, and
' NoXs() returns False. WriteAliPay, WriteString and WriteError append timestamped text to per-day
' files under the application base, creating the day folder first. Lists are marked for XML
' serialization, while the current-item references are marked XmlIgnore.
Imports System.Data.SqlClient
Imports smartOneLight
Imports System.Text

Imports ICCard_APP

Imports CxCritical.CxCriticalTools

Partial Public Class XsSetInfo
    Implements IDisposable

#Region " 收银器事件定义 "

    '小结折扣事件

    '整单变化

#End Region

    ''' <summary>
    ''' Passes the four arguments unchanged to the ShowVipFormFix event. RaiseEvent does nothing
    ''' when no handler is attached, so calling this with no subscriber is harmless.
    ''' </summary>
    Public Sub ShowFormFix(sTitle As String, sShow As String, sMode As String, dClose As Boolean)
        RaiseEvent ShowVipFormFix(sTitle, sShow, sMode, dClose)
    End Sub

    '加载自动打印信息
    Public Sub LoadPrintAidList(oXsUse As XsUseInfo)
        ' Clearing the list when the feature is off drops any list loaded by an earlier call, not
        ' just this one.
        If oXsUse.isTrue(oXsUse.Para.usePrintAid.Value) = False Then
            PrintAidList = Nothing
            Exit Sub
        End If

        ' "..\" moves one folder up from the application base and GetFullPath resolves it. For
        ' example, a base of C:\App\Bin\ becomes C:\App\, so the list is read from the parent of
        ' the program folder.
        Dim sPath As String = System.IO.Path.GetFullPath(System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "..\")

        PrintAidList = XsClassTools.LoadPrintListFromFile(sPath & "\PrintList.Xml")

        ' The loader can return Nothing. Templates are then skipped and PrintAidList stays
        ' Nothing, which makes PrintAid exit early.
        If PrintAidList Is Nothing Then
            Exit Sub
        End If
        ' The template load receives this sale set and the parameters, so LoadPrintAidList must
        ' run before PrintAid can print anything.
        PrintAidList.LoadPrintTemplate(Me, oXsUse.Para)
    End Sub

    Public Sub PrintAid(oXsUse As XsUseInfo)
        ' Repeats the flag check, so turning the parameter off stops printing even if a list was
        ' loaded while it was on.
        If oXsUse.isTrue(oXsUse.Para.usePrintAid.Value) = False Then
            Exit Sub
        End If

        If PrintAidList Is Nothing Then
            Exit Sub
        End If
        ' The third guard: when NoXs() returns True, nothing is printed even with a loaded list.
        If NoXs() Then
            Exit Sub
        End If

        PrintAidList.printAid()
    End Sub

    ''' <summary>
    ''' Appends to Alipay\&lt;yyyyMMdd&gt;\&lt;yyyyMMdd&gt;_AliPay.Log under the application base,
    ''' which gives one file per day in its own folder. sLogMode is fixed to "APP", so the append
    ''' branch is the one that runs. Failures are handed to ShowErr instead of being thrown to the
    ''' caller.
    ''' </summary>
    Public Shared Sub WriteAliPay(sText As String)
        Dim sFile As String = ""
        Dim oSw As System.IO.StreamWriter = Nothing

        Dim sWriteText As String = ""

        Dim sLogMode As String = "APP"

        Try
            sFile = System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "Alipay\" & Format(Date.Now, "yyyyMMdd") & "\" & Format(Date.Now, "yyyyMMdd") & "_AliPay.Log"
            ' The day folder must exist before the StreamWriter is created. Otherwise the
            ' constructor fails and the entry goes to ShowErr.
            If Not System.IO.Directory.Exists(System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "Alipay\" & Format(Date.Now, "yyyyMMdd")) Then
                System.IO.Directory.CreateDirectory(System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "Alipay\" & Format(Date.Now, "yyyyMMdd"))
            End If


            If sLogMode = "APP" Then
                oSw = New System.IO.StreamWriter(sFile, True, System.Text.Encoding.Default)
            Else
                oSw = New System.IO.StreamWriter(sFile, False, System.Text.Encoding.Default)
            End If


            ' WriteLine plus the extra vbNewLine leaves a blank line after each entry, which
            ' separates entries in the file.
            oSw.WriteLine(Date.Now.ToString & ":" & sText & vbNewLine)

        Catch ex As Exception

            ShowErr(ex, "")
        Finally


            ' Runs after both success and failure, so the file handle is released even when the
            ' write throws.
            If Not oSw Is Nothing Then
                oSw.Close()
                oSw.Dispose()
                oSw = Nothing
            End If
        End Try
    End Sub

    Public Shared Sub WriteString(sText As String)
        ' Writing happens only when sText is exactly "..."; any other text returns without
        ' touching the disk.
        If sText <> "..." Then
            Exit Sub
        End If
        Dim sFile As String = ""
        Dim oSw As System.IO.StreamWriter = Nothing

        Dim sWriteText As String = ""

        Dim sLogMode As String = "APP"

        Try
            ' Shares the Log\<yyyyMMdd> folder with WriteError, but writes to a separate _List.Log
            ' file.
            sFile = System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "Log\" & Format(Date.Now, "yyyyMMdd") & "\" & Format(Date.Now, "yyyyMMdd") & "_List.Log"
            If Not System.IO.Directory.Exists(System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "Log\" & Format(Date.Now, "yyyyMMdd")) Then
                System.IO.Directory.CreateDirectory(System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "Log\" & Format(Date.Now, "yyyyMMdd"))
            End If


            If sLogMode = "APP" Then
                oSw = New System.IO.StreamWriter(sFile, True, System.Text.Encoding.Default)
            Else
                oSw = New System.IO.StreamWriter(sFile, False, System.Text.Encoding.Default)
            End If


            oSw.WriteLine(Date.Now.ToString & ":" & sText & vbNewLine)

        Catch ex As Exception

            ShowErr(ex, "")
        Finally


            If Not oSw Is Nothing Then
                oSw.Close()
                oSw.Dispose()
                oSw = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Writes one framed block per call to Log\&lt;yyyyMMdd&gt;\&lt;yyyyMMdd&gt;.Log. The block
    ''' holds the optional caller text, then the exception's time, source, stack trace and message.
    ''' It goes only one inner exception deep.
    ''' </summary>
    Public Shared Sub WriteError(oEx As Exception, Optional sText As String = "")

        Dim sFile As String = ""
        Dim oSw As System.IO.StreamWriter = Nothing

        Dim sWriteText As String = ""

        Dim sLogMode As String = "APP"

        Try
            sFile = System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "Log\" & Format(Date.Now, "yyyyMMdd") & "\" & Format(Date.Now, "yyyyMMdd") & ".Log"
            If Not System.IO.Directory.Exists(System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "Log\" & Format(Date.Now, "yyyyMMdd")) Then
                System.IO.Directory.CreateDirectory(System.AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "Log\" & Format(Date.Now, "yyyyMMdd"))
            End If

            If sLogMode = "APP" Then
                oSw = New System.IO.StreamWriter(sFile, True, System.Text.Encoding.Default)
            Else
                oSw = New System.IO.StreamWriter(sFile, False, System.Text.Encoding.Default)
            End If

            ' The same separator line opens and closes each block, which marks where one entry
            ' ends and the next begins.
            sWriteText = "xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx" & vbNewLine
            ' Blank or whitespace-only text adds no line, so a call with only an exception starts
            ' straight with the error details.
            If Not sText.Trim = "" Then
                sWriteText &= sText & vbNewLine
            End If

            ' With oEx Nothing, the block holds only the separators and any caller text.
            If Not oEx Is Nothing Then
                sWriteText &= "[Error:]" & Date.Now.ToString & vbNewLine
                sWriteText &= "[错误源]" & oEx.Source & vbNewLine
                sWriteText &= "[堆栈跟踪]" & oEx.StackTrace & vbNewLine
                sWriteText &= "[1级错误描述]" & oEx.Message & vbNewLine

                If Not oEx.InnerException Is Nothing Then
                    sWriteText &= "[2级错误描述]" & oEx.InnerException.Message & vbNewLine

                    ' An inner exception's Source can be Nothing, so it is tested before ToString
                    ' is called; its message is written either way.
                    If Not oEx.InnerException.Source Is Nothing Then
                        sWriteText &= "[2级Source]" & oEx.InnerException.Source.ToString & vbNewLine
                    End If

                End If

            End If
            sWriteText &= "xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx" & vbNewLine

            oSw.WriteLine(sWriteText)

        Catch ex As Exception
            ' This branch describes the failure to write the log, not oEx, and shows it in a
            ' message box. The original exception's details are not shown here.
            sWriteText = ""
            If Not ex Is Nothing Then
                sWriteText &= "[Error:]" & Date.Now.ToString & vbNewLine
                sWriteText &= "[错误源]" & ex.Source & vbNewLine
                sWriteText &= "[堆栈跟踪]" & ex.StackTrace & vbNewLine
                sWriteText &= "[1级错误描述]" & ex.Message & vbNewLine

                If Not ex.InnerException Is Nothing Then
                    sWriteText &= "[2级错误描述]" & ex.InnerException.Message & vbNewLine
                    If Not ex.InnerException.Source Is Nothing Then
                        sWriteText &= "[2级Source]" & ex.InnerException.Source.ToString & vbNewLine
                    End If
                End If

            End If

            MsgBox(sWriteText)
        Finally

            If Not oSw Is Nothing Then
                oSw.Close()
                oSw.Dispose()
                oSw = Nothing
            End If
        End Try
    End Sub

#Region " 属性定义 "

    ''' <summary>
    ''' Reads and writes _NowKey. XmlIgnore keeps the current process item out of the serialized
    ''' sale.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> Public Property NowProcItem As ProcInfoClass.ProcItem
        Get
            Return _NowKey
        End Get
        Set(value As ProcInfoClass.ProcItem)
            _NowKey = value
        End Set

    End Property

    '多条码的列表
    <Xml.Serialization.XmlElement("SaleCardItems", GetType(XsCardItemInfo))>
    Public Property SaleCardItems As List(Of XsCardItemInfo)
        Get
            ' XmlElement on a list writes each item as its own sibling element named
            ' "SaleCardItems", with no wrapping element around them.
            Return _SaleCardItems
        End Get
        Set(value As List(Of XsCardItemInfo))
            _SaleCardItems = value
        End Set

    End Property

    '结账金额条目
    <Xml.Serialization.XmlElement("JzCardItems", GetType(XsCardItemInfo))>
    Public Property JzCardItems As List(Of XsCardItemInfo)
        Get
            Return _JzCardItems
        End Get
        Set(value As List(Of XsCardItemInfo))
            _JzCardItems = value
        End Set

    End Property

    '临界集合
    Public Property Critical As CxCritical.Criticals
        Get
            ' Critical and GlobalSale carry no XML attribute, so the serializer uses the property
            ' names for them.
            Return _Critical
        End Get
        Set(value As CxCritical.Criticals)
            _Critical = value
        End Set

    End Property

    Public Property GlobalSale As GlobalSaleS
        Get
            Return _GlobalSale
        End Get
        Set(value As GlobalSaleS)
            _GlobalSale = value
        End Set

    End Property

    '小结折扣数据
    <Xml.Serialization.XmlElement("XsZkItems", GetType(XjZkItemInfo))>
    Public Property XjZkItems As List(Of XjZkItemInfo)
        Get
            ' This list is serialized under the element name "XsZkItems", not "XjZkItems", so XML
            ' written or read elsewhere must use that name.
            Return _XjZkItems
        End Get
        Set(value As List(Of XjZkItemInfo))
            _XjZkItems = value
        End Set

    End Property

    <Xml.Serialization.XmlElement("XsItems", GetType(XsItemInfo))>
    Public Property XsItems As List(Of XsItemInfo)
        Get
            Return _XsItems
        End Get
        Set(value As List(Of XsItemInfo))
            _XsItems = value
        End Set

    End Property

    <Xml.Serialization.XmlElement("XsFkItems", GetType(XsfkItemInfo))>
    Public Property XsFkItems As List(Of XsfkItemInfo)
        Get
            Return _XsFkItems
        End Get
        Set(value As List(Of XsfkItemInfo))
            _XsFkItems = value
        End Set

    End Property

    ''' <summary>
    ''' NowXs and NowXsfk are XmlIgnore, so only the list contents are serialized. These
    ''' current-item references are not restored from XML.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> Public Property NowXs As XsItemInfo
        Get
            Return _NowXs
        End Get
        Set(value As XsItemInfo)
            _NowXs = value
        End Set

    End Property

    <Xml.Serialization.XmlIgnore()> Public Property NowXsfk As XsfkItemInfo
        Get
            Return _NowXsFk
        End Get
        Set(value As XsfkItemInfo)
            _NowXsFk = value
        End Set

    End Property
#End Region
End Class
