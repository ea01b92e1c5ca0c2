Public Class DataBaseTools

    Private oConnexion As ADODB.Connection
    Private sDataBaseFilePath As String = ""
    Private bIsConnected As Boolean
    Private sDataBasePassword As String = ""

    ''' <summary>
    ''' Set and get the adobase file path
    ''' </summary>
    ''' <remarks>The file path is defined on the class instancing stage but could be define or redefined if the database is not connected</remarks>
    Public Property DataBaseFilePath() As String
        Set(ByVal Value As String)
            If IsConnected = False Then
                sDataBaseFilePath = Value
            Else
                oLang.DisplayMessage("ChangeDBPath", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Set
        Get
            Return sDataBaseFilePath
        End Get
    End Property

    ''' <summary>
    ''' Used to know if the database is connected
    ''' </summary>
    ''' <remarks>Read, set and get the value of the databse connection state</remarks>
    Public Property IsConnected() As Boolean
        Set(ByVal Value As Boolean)
            Me.bIsConnected = Value
        End Set
        Get
            Return Me.bIsConnected
        End Get
    End Property

    ''' <summary>
    '''  Used to get and set the password of the database
    ''' </summary>
    ''' <remarks>The database password could be set after de class instancing stage</remarks>
    Public Property DataBasePassword() As String
        Get
            Return Me.sDataBasePassword
        End Get
        Set(ByVal Value As String)
            Me.sDataBasePassword = Value
        End Set
    End Property

    ''' <summary>
    ''' Class initialization
    ''' </summary>
    ''' <param name="DataBaseFilePath">The file path (mdb) of the database</param>
    ''' <param name="DataBasePassword">The database password if needed</param>
    ''' <remarks>If the database needs a password, it could be an empty string, but could be set later</remarks>
    Public Sub New(ByVal DataBaseFilePath As String, Optional ByVal DataBasePassword As String = Nothing)
        Me.sDataBaseFilePath = DataBaseFilePath
        Me.sDataBasePassword = DataBasePassword
    End Sub

    ''' <summary>
    ''' Connect the database to the system"
    ''' </summary>
    ''' <param name="DataBaseFilePath">The file path of the database</param>
    ''' <remarks>The database file path could be defined here and convey the one defined in the class instancing stage</remarks>
    ''' <remarks>If the database is already connected, the subroutine is exit without action</remarks>
    Public Sub Connect(Optional ByVal DataBaseFilePath As String = "")
        If Me.bIsConnected = False Then
            If DataBaseFilePath <> "" Then
                Me.sDataBaseFilePath = DataBaseFilePath
            End If
            Try
                Dim sConnectionString As String
                sConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" + Me.sDataBaseFilePath + ";"
                If Me.sDataBasePassword <> "" Then
                    sConnectionString += "Jet OLEDB:Database Password=" + Me.sDataBasePassword
                End If
                oConnexion = New ADODB.ConnectionClass
                oConnexion.Open(sConnectionString)
                Me.bIsConnected = True
            Catch ex As Exception
                oLang.DisplayMessage("ConnectionError", MessageBoxButtons.OK, MessageBoxIcon.Error, ex.Message)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Close the connection of the database (disconnect the system fom the database)
    ''' </summary>
    ''' <remarks>The subroutine doesn't have action if the database is not connected</remarks>
    Public Sub Close()
        If Me.bIsConnected = True Then
            Me.oConnexion.Close()
            oConnexion = Nothing
            Me.bIsConnected = False
        End If
    End Sub
    ''' <summary>
    ''' Function used to execute a SQL comand 
    ''' </summary>
    ''' <param name="SqlCommand">The SQL command to execute</param>
    ''' <remarks>If the database is eneter connected no data are returned by the function</remarks>
    Public Function ExecuteSql(ByVal SqlCommand As String) As ADODB.Recordset
        Dim oRecordSet As ADODB.Recordset = Nothing
        Dim bDBConnected As Boolean = Me.bIsConnected
        ' Open the DB if necessary
        If Not Me.bIsConnected = True Then
            Connect()
        End If
        ' Exectute the Sql command if cabn be executed ...
        If Me.bIsConnected = True Then
            Try
                ' A connection opened here is closed before return, so keep the rows on the client side
                If bDBConnected = False Then
                    oConnexion.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                End If
                oRecordSet = oConnexion.Execute(SqlCommand)
                If bDBConnected = False AndAlso oRecordSet IsNot Nothing AndAlso (oRecordSet.State And CInt(ADODB.ObjectStateEnum.adStateOpen)) <> 0 Then
                    oRecordSet.ActiveConnection = Nothing
                End If
            Catch ex As Exception
                oLang.DisplayMessage("DBRequestError", MessageBoxButtons.OK, MessageBoxIcon.Error, SqlCommand)
            End Try
        End If
        ' Close the DB if necssary
        If bDBConnected = False Then
            Close()
        End If
        Return oRecordSet
    End Function
    ''' <summary>
    ''' Subroutine that displays a password prompt dialog box
    ''' </summary>
    Public Sub AskForPassword(Optional ByVal Owner As Form = Nothing)
        Dim oPasswordForm As frmPassword
        oPasswordForm = New frmPassword
        oPasswordForm.ShowDialog(Owner)
        Me.sDataBasePassword = oPasswordForm.txtPassword.Text
        oPasswordForm.Dispose()
        If Not Owner Is Nothing Then
            Owner.BringToFront()
        End If
    End Sub
End Class
