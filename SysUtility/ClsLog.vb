Imports System.IO

''' <summary>
''' A text log: one file a day in the folder given to Init, each WriteLog appending a time-stamped
''' line.
''' </summary>
Public Class ClsLog
    Private m_Folder As String
    Private m_Name As String
    Private ReadOnly m_Lock As New Object

    Public Sub Init(ByVal folder As String, ByVal name As String)
        m_Folder = folder
        m_Name = name
        Try
            CreateDirectory(folder)
        Catch ex As Exception
            ' The folder is made before the access rules are set; where they can't be set (not
            ' Windows) the log still starts.
            If Not ExistsDirectory(folder) Then Throw
        End Try
    End Sub

    Private ReadOnly Property FileName As String
        Get
            Return m_Folder & "\" & m_Name & "_" & Format(Now, "yyyyMMdd") & ".log"
        End Get
    End Property

    Public Sub WriteLog(ByVal text As String)
        SyncLock m_Lock
            File.AppendAllText(FileName, Format(Now, "yyyy-MM-dd HH:mm:ss.fff") & vbTab & text & vbCrLf)
        End SyncLock
    End Sub
End Class
