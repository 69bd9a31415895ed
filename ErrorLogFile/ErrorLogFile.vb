Imports System.IO
Imports System.Text

''' <summary>
'''::記錄程式錯誤訊息到流水帳檔.
''' </summary>
''' <remarks>
'''::可設定不同的檔案來記錄錯誤訊息<br></br>
'''::最後更新:2005/09/13
''' </remarks>
''' <history>
'''::該公開版本為Version 1.0
'''::該公開版本為Version 2.0
'''::該公開版本為Version 3.0
''' </history>
<Serializable()>
Public Class ErrorLogFile
    Private m_strLogFileName As String
    Private m_LastErrCode As Integer
    Private m_ex As Exception
    Private m_ErrModule As String
    Private m_ErrMessage As String
    Private m_blnCreateFile As Boolean
    Private m_blnShowDateTime As Boolean

    ''' <summary>
    '''::初始化這個class.
    ''' </summary>
    ''' <remarks>
    '''::InitialVar()
    ''' </remarks>
    Public Sub New()
        Call InitialVar()
    End Sub
    ''' <summary>
    '''::初始化這個class.
    ''' </summary>
    ''' <param name="strLogFileName">實際檔案名稱.</param>
    ''' <remarks>
    '''::$設定檔案名稱(strLogFileName)
    ''' </remarks>
    Public Sub New(ByVal strLogFileName As String)
        ' The defaults must be set first so that the given file name is not overwritten by
        ' InitialVar.
        Me.New()
        ' A Nothing name raises a NullReferenceException from Trim here.
        m_strLogFileName = strLogFileName.Trim
    End Sub
    ''' <summary>
    '''::取回發生錯誤的error code.
    ''' </summary>
    ''' <value>
    '''L$取回error code
    ''' </value>
    ''' <remarks></remarks>
    Public ReadOnly Property LastError() As Integer
        Get
            ' Zero means no write has failed since construction, and -1 means at least one has.
            ' Nothing here resets it to 0, so a caller that checks it after each write needs a new
            ' instance once it turns -1.
            Return (m_LastErrCode)
        End Get
    End Property
    ''' <summary>
    '''::設定Log檔案名稱.
    ''' </summary>
    ''' <value>
    '''S$檔案名稱
    ''' </value>
    ''' <remarks>在設定時會把檔案名稱Strip Blank.</remarks>
    Public WriteOnly Property LogFileName() As String
        Set(ByVal Value As String)
            ' The name is stored trimmed. Nothing raises a NullReferenceException here rather than
            ' setting LastError.
            m_strLogFileName = Value.Trim
        End Set
    End Property
    ''' <summary>
    '''::設定發生錯誤的模組名稱.
    ''' </summary>
    ''' <value>
    '''M$模組名稱
    ''' </value>
    ''' <remarks></remarks>
    Public WriteOnly Property ErrModuleName() As String
        Set(ByVal Value As String)
            m_ErrModule = Value
        End Set
    End Property
    ''' <summary>
    '''::設定錯誤訊息.
    ''' </summary>
    ''' <value>
    '''S$錯誤訊息
    ''' </value>
    ''' <remarks>可允許設定按行的訊息.要換行請用vbcrlf.</remarks>
    Public WriteOnly Property ErrMessage() As String
        Set(ByVal Value As String)
            m_ErrMessage = Value
        End Set
    End Property
    ''' <summary>
    '''::要新增一個檔案記錄或使用原有檔案記錄.
    ''' </summary>
    ''' <value>
    '''B$False:使用原有檔案.
    ''' 'True :新增一個檔案.
    ''' </value>
    ''' <remarks></remarks>
    Public WriteOnly Property CreateNewFile() As Boolean
        Set(ByVal Value As Boolean)
            m_blnCreateFile = Value
        End Set
    End Property
    ''' <summary>
    '''::是否在記錄內容中顯示時間.
    ''' </summary>
    ''' <value>
    '''B$False:不顯示時間.
    ''' True:顯示時間.
    ''' </value>
    ''' <remarks></remarks>
    Public WriteOnly Property ShowDateTime() As Boolean
        Set(ByVal Value As Boolean)
            m_blnShowDateTime = Value
        End Set
    End Property
    ''' <summary>
    '''::設定內部的Exception Object.
    ''' </summary>
    ''' <value>
    '''O$內部的Exception Object.
    ''' </value>
    ''' <remarks>
    '''::E$一定要設定或帶入這個物件,以取回exception的訊息.
    '''::已自動抓取訊息放入錯誤訊息中,不用手動設定ErrMessage Property.
    ''' </remarks>
    Public WriteOnly Property ExceptionObject() As Exception
        Set(ByVal Value As Exception)
            m_ex = Value
            ' Only the exception's text is kept, and it overwrites any ErrMessage set earlier.
            ' Assigning Nothing raises a NullReferenceException out of this setter, and LastError
            ' does not record it.
            m_ErrMessage = m_ex.ToString
            ' The exception object is dropped at once, so it is not kept alive by this instance.
            m_ex = Nothing
        End Set
    End Property
    ''' <summary>
    '''::寫出記錄到檔案.
    ''' </summary>
    ''' <remarks>
    '''::該錯誤記錄包含如下內容:<br></br>
    '''::1.模組<br></br>
    '''::2.時間(可選擇時間顯示)<br></br>
    '''::3.錯誤訊息<br></br>
    '''::4.記錄之間分隔線<br></br>
    '''::設定:<br></br>
    '''::Dim ELog As New ErrorLogFile
    '''::ELog.LogFileName = strLogFileName
    '''::ELog.ErrMessage = Ex.ToString
    '''::ELog.ErrModuleName = strModuleName
    '''::ELog.CreateNewFile = True:False
    '''::ELog.WriteToErrorLog()
    ''' </remarks>
    Public Sub WriteToErrorLog()
        Dim blnAPP As Boolean
        Dim sb As System.Text.StringBuilder = Nothing
        Dim objSW As StreamWriter = Nothing

        Try
            ' The append flag is the inverse of CreateNewFile. The default False appends, and True
            ' overwrites the file on every write while it stays set, so the file then holds only
            ' the latest entry.
            blnAPP = Not m_blnCreateFile
            If m_strLogFileName.Trim <> "" Then
                '建立一個StreamWriter, blnAPP決定是否附加到原有檔案
                objSW = New StreamWriter(m_strLogFileName, blnAPP, System.Text.Encoding.UTF8)
                ' Each WriteLine reaches the file at once, so if a later block fails, the lines
                ' already written stay in the log.
                objSW.AutoFlush = True
                '寫入區塊1:即時錯誤發生的資訊
                sb = New System.Text.StringBuilder
                sb.Append("Error occurs in ")
                sb.Append(m_ErrModule)
                sb.Append(" on ")
                ' When the time is off, the header ends in a bare " on ".
                If m_blnShowDateTime Then
                    sb.Append(Me.GetCurrentStringTime)
                End If
                objSW.WriteLine(sb.ToString)
                sb = Nothing

                '寫入區塊2:詳細錯誤訊息
                sb = New System.Text.StringBuilder
                sb.Append("Error Description :- ")
                ' WriteLine adds its own line break, so the message starts on the line after the
                ' label.
                sb.Append(ControlChars.CrLf)
                sb.Append(m_ErrMessage)
                objSW.WriteLine(sb.ToString)
                sb = Nothing

                '寫入區塊3:分隔線
                objSW.WriteLine("".PadLeft(80, "-"c))
            Else
                ' This is thrown only to reach the Catch below, so an empty name sets LastError
                ' instead of reaching the caller.
                Throw New Exception("no any log file is specified !")
            End If
        Catch Ex As System.Exception
            m_LastErrCode = -1
        Finally
            ' The writer is closed on both the success and the failure path, so the file handle is
            ' released even after a failed write.
            If objSW IsNot Nothing Then
                objSW.Close()
            End If
            objSW = Nothing
            sb = Nothing
        End Try
    End Sub
#Region "for write simple log file ,no error related info"

    ''' <summary>
    '''::寫出純訊息到檔案.
    ''' </summary>
    ''' <remarks>
    '''::可選擇寫入時間.<br></br>
    '''::用法如下:<br></br>
    '''::Dim ELog As New ErrorLogFile<br></br>
    '''::ELog.LogFileName = strLogFileName<br></br>
    '''::ELog.ErrMessage = strMessage<br></br>
    '''::ELog.CreateNewFile = True:false<br></br>
    '''::ELog.ShowDateTime = True:False<br></br>
    '''::ELog.WriteMSGToLog()<br></br>
    ''' </remarks>
    Public Sub WriteMSGToLog()
        Dim blnAPP As Boolean
        Dim sb As System.Text.StringBuilder = Nothing
        Dim objSW As StreamWriter = Nothing

        Try
            blnAPP = Not m_blnCreateFile
            If m_strLogFileName.Trim <> "" Then
                '建立一個StreamWriter, blnAPP決定是否附加到原有檔案
                sb = New System.Text.StringBuilder
                objSW = New StreamWriter(m_strLogFileName, blnAPP, System.Text.Encoding.UTF8)
                objSW.AutoFlush = True
                If m_blnShowDateTime Then
                    ' The 19-character stamp (10 for the date, 1 space, 8 for the time) is joined
                    ' to the message with no separator.
                    sb.Append(Me.GetCurrentStringTime)
                End If
                sb.Append(m_ErrMessage)
                objSW.WriteLine(sb.ToString)
            Else
                Throw New Exception("no any log file is specified !")
            End If
        Catch Ex As System.Exception
            m_LastErrCode = -1
        Finally
            If objSW IsNot Nothing Then
                objSW.Close()
            End If
            objSW = Nothing
            sb = Nothing
        End Try
    End Sub

    '以下有類似功能之多型,以更簡單參數列表為main

    ''' <summary>
    '''::寫出純訊息到檔案.
    ''' </summary>
    ''' <param name="strMSG">要寫入到檔案的訊息.</param>
    ''' <remarks>
    '''::可選擇寫入時間.<br></br>
    '''::用法如下:<br></br>
    '''::Dim ELog As New ErrorLogFile<br></br>
    '''::ELog.LogFileName = strLogFileName<br></br>
    '''::ELog.CreateNewFile = True:False<br></br>
    '''::ELog.ShowDateTime = True:False<br></br>
    '''::ELog.WriteMSGToLog(strMSG)<br></br>
    ''' </remarks>
    Public Sub WriteMSGToLog(ByVal strMSG As String)
        Dim blnAPP As Boolean
        Dim sb As System.Text.StringBuilder = Nothing
        Dim objSW As StreamWriter = Nothing

        Try
            blnAPP = Not m_blnCreateFile
            If m_strLogFileName.Trim <> "" Then
                '建立一個StreamWriter, blnAPP決定是否附加到原有檔案
                sb = New System.Text.StringBuilder
                objSW = New StreamWriter(m_strLogFileName, blnAPP, System.Text.Encoding.UTF8)
                objSW.AutoFlush = True
                If m_blnShowDateTime Then
                    sb.Append(Me.GetCurrentStringTime)
                End If
                sb.Append(strMSG)
                objSW.WriteLine(sb.ToString)
            Else
                Throw New Exception("no any log file is specified !")
            End If
        Catch Ex As System.Exception
            m_LastErrCode = -1
        Finally
            If objSW IsNot Nothing Then
                objSW.Close()
            End If
            objSW = Nothing
            sb = Nothing
        End Try
    End Sub

    ''' <summary>
    '''::寫出純訊息到檔案.
    ''' </summary>
    ''' <param name="strFile">檔案名稱</param>
    ''' <param name="blnCreateNewFile">寫入模式</param>
    ''' <param name="strMSG">寫入的訊息</param>
    ''' <remarks>
    '''::不顯示時間.<br></br>
    '''::用法如下:<br></br>
    '''::Dim Elog As New ErrorLogFile<br></br>
    '''::Elog.WriteMSGToLog(strFileName,True:False,strMSG)<br></br>
    ''' </remarks>
    Public Sub WriteMSGToLog(ByVal strFile As String, ByVal blnCreateNewFile As Boolean, ByVal strMSG As String)

        Try
            ' These arguments replace the instance settings and stay in force for later calls. A
            ' Nothing file name fails in Trim and only sets LastError.
            m_strLogFileName = strFile.Trim
            m_blnCreateFile = blnCreateNewFile
            ' The inner overload catches its own failures, so the Catch here only sees the Trim
            ' above.
            Call WriteMSGToLog(strMSG)
        Catch Ex As System.Exception
            m_LastErrCode = -1
        End Try
    End Sub

    ''' <summary>
    '''::寫出純訊息到檔案.
    ''' </summary>
    ''' <param name="strFile">檔案名稱</param>
    ''' <param name="blnCreateNewFile">寫入模式</param>
    ''' <param name="strMSG">寫入的訊息</param>
    ''' <param name="blnShowDateTime">是否顯示時間</param>
    ''' <remarks>
    '''::$可選擇寫入時間.<br></br>
    '''::用法如下:<br></br>
    '''::$Dim Elog As New ErrorLogFile<br></br>
    '''::$Elog.WriteMSGToLog(strFileName,True:False,strMSG,True:False)<br></br>
    ''' </remarks>
    Public Sub WriteMSGToLog(ByVal strFile As String, ByVal blnCreateNewFile As Boolean, ByVal strMSG As String, _
    ByVal blnShowDateTime As Boolean)

        Try
            m_strLogFileName = strFile.Trim
            m_blnCreateFile = blnCreateNewFile
            m_blnShowDateTime = blnShowDateTime
            Call WriteMSGToLog(strMSG)
        Catch Ex As System.Exception
            m_LastErrCode = -1
        End Try
    End Sub

    ''' <summary>
    '''::寫出純訊息到檔案.
    ''' </summary>
    ''' <param name="blnCreateNewFile">寫入模式</param>
    ''' <param name="strMSG">寫入的訊息</param>
    ''' <param name="blnShowDateTime">是否顯示時間</param>
    ''' <remarks>
    '''::$可選擇寫入時間.<br></br>
    '''::用法如下:<br></br>
    '''::$Dim Elog As New ErrorLogFile<br></br>
    '''::$Elog.LogFileName = "abcd.Log"<br></br>
    '''::$Elog.WriteMSGToLog(True:False,strMSG,True:False)<br></br>
    ''' </remarks>
    Public Sub WriteMSGToLog(ByVal blnCreateNewFile As Boolean, ByVal strMSG As String, _
    ByVal blnShowDateTime As Boolean)

        Try
            m_blnCreateFile = blnCreateNewFile
            m_blnShowDateTime = blnShowDateTime
            Call WriteMSGToLog(strMSG)
        Catch Ex As System.Exception
            m_LastErrCode = -1
        End Try
    End Sub

    ''' <summary>
    '''::寫出純訊息到檔案.
    ''' </summary>
    ''' <param name="strMSG">寫入的訊息</param>
    ''' <param name="blnShowDateTime">是否顯示時間</param>
    ''' <remarks>
    '''::可選擇寫入時間.<br></br>
    '''::用法如下:<br></br>
    '''::$Dim Elog As New ErrorLogFile<br></br>
    '''::Elog.LogFileName = "abcd.Log"<br></br>
    '''::$Elog.WriteMSGToLog(strMSG,True:False)<br></br>
    ''' </remarks>
    Public Sub WriteMSGToLog(ByVal strMSG As String, ByVal blnShowDateTime As Boolean)

        Try
            ' The time setting persists for later writes on this instance.
            m_blnShowDateTime = blnShowDateTime
            Call WriteMSGToLog(strMSG)
        Catch Ex As System.Exception
            m_LastErrCode = -1
        End Try
    End Sub

#End Region

    ''' <summary>
    '''::初始化變數.
    ''' </summary>
    ''' <remarks>
    '''::InitialVar()
    ''' </remarks>
    Private Sub InitialVar()
        m_strLogFileName = ""
        m_LastErrCode = 0
        m_ex = Nothing
        m_ErrModule = ""
        m_ErrMessage = ""
        m_blnCreateFile = False
        ' The time is shown unless the caller turns it off.
        m_blnShowDateTime = True
    End Sub
    ''' <summary>
    '''::取得目前時間.
    ''' </summary>
    ''' <returns>S:目前時間(日期部分+時間部分)
    ''' </returns>
    ''' <remarks>
    '''::l=GetCurrentStringTime()
    ''' </remarks>
    Private Function GetCurrentStringTime() As String

        ' Date.Now gives local time, and HH is the 24-hour clock. The "/" takes the current
        ' culture's date separator, so the stamp can differ between machines.
        Return (String.Format("{0:yyyy/MM/dd HH:mm:ss}", Date.Now))
    End Function
End Class
