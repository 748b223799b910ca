' Keeps application-wide state in shared fields: the active database connection and the list of
' known connections, the signed-in and master users, cached system settings, supplier type colours
' and permissions, user window settings, error-mail options and the names used in the XML
' configuration file. Assigning ActiveConnection also copies its connection string into
' Utils.ConnectionString. The SMS and colour properties load Settings from
' SystemSettingsExtended.SelectTopSystemSetting on first use if nothing has been assigned.
' BraletixConnection pairs a client id with a connection string and can build a copy that points
' at another database.
Imports System.IO
Imports System.Windows.Forms
Imports System.Drawing
Imports Braletix.Library.DAL
Imports DevExpress.XtraEditors


Public Class GlobalApp
    Implements IDisposable


    Private Shared _activeConnection As BraletixConnection = Nothing
    Private Shared _xmlRootElement As String = "Settings"
    Private Shared _xmlConnElementName As String = "Connection"
    Private Shared _xmlConnElementID As String = "ClientId"
    ''' <summary>
    ''' The folder path ends with a directory separator, so XmlConnectionFileName can be appended
    ''' directly to get the full configuration file path.
    ''' </summary>
    Private Shared _xmlConnectionFilePath As String = Application.StartupPath + Path.DirectorySeparatorChar + "AppConfigFiles" + Path.DirectorySeparatorChar
    Private Shared _xmlConnectionFileName As String = "ConfigFile.xml"
    Private Shared _xmlUserSettingsElementName As String = "UserSettings"
    Private Shared _xmlApplicationSettingsElementName As String = "ApplicationSettings"
    Private Shared _connLicensee As String = String.Empty
    Private Shared _usWidth As Integer
    Private Shared _usHeight As Integer
    Private Shared _currentUser As User
    Private Shared _LogDirectory As String = String.Empty
    Private Shared _usWindowState As String = String.Empty
    Private Shared _appsSendError As Boolean = False
    Private Shared _appsSendErrorToEmail As String = String.Empty
    ''' <summary>
    ''' The limit of 5 is read together with the unit in m_allowefFileSizeType, which gives 5 MB.
    ''' Both are exposed read-only, and nothing here changes them.
    ''' </summary>
    Private Shared m_allowedFileSize As Decimal = 5
    Private Shared m_allowefFileSizeType As Utils.FileSizeType = Utils.FileSizeType.MB
    Private Shared m_Port As Integer = 0
    Private Shared m_SmartUpdateBooking As Boolean = False

    ''' <summary>
    ''' The outer key is a permission item and the inner dictionary maps a string to a Boolean flag.
    ''' It stays Nothing until a caller assigns it through ListOfPermissions.
    ''' </summary>
    Private Shared m_ListOfPermissions As Dictionary(Of UserExtended.PermissionItem, Dictionary(Of String, Boolean))
    Private Shared m_IP As String = ""

    Shared Property LogExtendBooking As Boolean
        Get
            Return _LogExtend
        End Get
        Set(ByVal value As Boolean)
            _LogExtend = value
        End Set
    End Property

    Private Shared _LogExtend As Boolean
    ''' <summary>
    ''' Starts as an empty list, so Connections and MasterConnection work before any load. The
    ''' setter can still replace it with Nothing, and MasterConnection checks for that.
    ''' </summary>
    Private Shared mConnections As New System.ComponentModel.BindingList(Of BraletixConnection)
    Private Shared mMasterUser As User
    Public Shared ReadOnly Property ReportFooterBrandName() As String
        Get
            ReportFooterBrandName = "Allocate - Copyright © SOLMETIA Software Pty Ltd."
        End Get
    End Property

    Public Shared ReadOnly Property ConnectionString() As String
        Get
            ' Returns an empty string rather than Nothing when no connection is active, so callers
            ' can test Length without a null check.
            If Not ActiveConnection Is Nothing Then
                Return ActiveConnection.ConnectionString
            Else
                Return String.Empty
            End If
        End Get

    End Property

    Public Shared Property ActiveConnection() As BraletixConnection
        Get
            Return _activeConnection
        End Get
        Set(ByVal value As BraletixConnection)
            _activeConnection = value
            ' Assigning Nothing clears the active connection but leaves Utils.ConnectionString at
            ' its previous value, because the copy only happens for a non-Nothing connection.
            If _activeConnection IsNot Nothing Then
                Utils.ConnectionString = _activeConnection.ConnectionString
            End If
        End Set
    End Property
    Public Shared Property Connections() As System.ComponentModel.BindingList(Of BraletixConnection)
        Get
            Return mConnections
        End Get
        Set(ByVal value As System.ComponentModel.BindingList(Of BraletixConnection))
            mConnections = value
        End Set
    End Property

    Public Shared ReadOnly Property MasterConnection() As BraletixConnection
        Get
            If mConnections Is Nothing Then
                Return Nothing
            Else
                ' The first connection whose ClientID equals "MASTER" ignoring case wins, so
                ' "master" or "Master" also match. No ClientID may be Nothing, or ToUpper throws.
                ' Returns Nothing when no entry matches.
                For Each oConnection As BraletixConnection In mConnections
                    If (oConnection.ClientID.ToUpper = "MASTER") Then
                        Return oConnection
                    End If
                Next
                Return Nothing
            End If

        End Get

    End Property

    Public Shared Property MasterUser() As User
        Get
            Return mMasterUser
        End Get
        Set(ByVal value As User)
            mMasterUser = value
        End Set
    End Property

    Public Shared Property SmartUpdateBooking As Boolean
        Get
            Return m_SmartUpdateBooking
        End Get
        Set(value As Boolean)
            m_SmartUpdateBooking = value
        End Set
    End Property

    Public Shared Property Port As Integer
        Get
            Return m_Port
        End Get
        Set(value As Integer)
            m_Port = value
        End Set
    End Property

    Public Shared Property IP As String
        Get
            Return m_IP
        End Get
        Set(value As String)
            m_IP = value
        End Set
    End Property

    Public Shared Property UsWindowState() As String
        Get
            Return _usWindowState
        End Get
        Set(ByVal value As String)
            _usWindowState = value
        End Set
    End Property
    Public Shared Property UsWidth() As Integer
        Get
            Return _usWidth
        End Get
        Set(ByVal value As Integer)
            _usWidth = value
        End Set
    End Property
    Public Shared Property UsHeight() As Integer
        Get
            Return _usHeight
        End Get
        Set(ByVal value As Integer)
            _usHeight = value
        End Set
    End Property
    Public Shared ReadOnly Property UsUserID() As Integer
        Get
            ' The check reads the currentUser property and the value comes from _currentUser,
            ' which is the same field. With no user signed in, 0 is returned.
            If Not currentUser Is Nothing Then
                Return _currentUser.UserID
            Else
                Return 0
            End If
        End Get
    End Property
    Public Shared ReadOnly Property UsDisplayName() As String
        Get
            If Not currentUser Is Nothing Then
                Return _currentUser.FullName
            Else
                Return String.Empty
            End If
        End Get
    End Property
    Public Shared ReadOnly Property isAdministrator() As Boolean
        Get
            If Not currentUser Is Nothing Then
                Return _currentUser.IsAdministrator
            Else
                Return False

            End If
        End Get
    End Property
    Public Shared ReadOnly Property UsUsername() As String
        Get
            If Not currentUser Is Nothing Then
                Return _currentUser.UserName
            Else
                Return String.Empty
            End If
        End Get
    End Property

    Public Shared ReadOnly Property DefaultSMSSenderId() As String
        Get
            ' After the first load, Settings keeps the value in _setting. SelectTopSystemSetting
            ' must return a setting, because SMSSenderId is read right after it without a Nothing
            ' check.
            If Settings Is Nothing Then
                Settings = SystemSettingsExtended.SelectTopSystemSetting
            End If
            ' The length test runs on the untrimmed value. A sender id of three spaces therefore
            ' has length 3 and returns the trimmed empty string, instead of falling back to the
            ' user's mobile number.
            If Settings.SMSSenderId.Length > 0 Then
                Return Settings.SMSSenderId.Trim
            Else
                If Not currentUser Is Nothing Then
                    ' Falls back to the signed-in user's mobile number. An empty result means no
                    ' sender is available, and CheckAndShowSMSNotReady turns that into a warning.
                    Return _currentUser.Mobile.Trim
                Else
                    Return String.Empty
                End If
            End If
        End Get
    End Property
    Public Shared ReadOnly Property isDedicatedSenderID() As Boolean
        Get
            If Settings Is Nothing Then
                Settings = SystemSettingsExtended.SelectTopSystemSetting
            End If
            ' True only when the system settings carry a sender id; the user's mobile number plays
            ' no part here.
            If Settings.SMSSenderId.Length > 0 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Shows a warning box and returns False when neither a sender id nor a mobile number is
    ''' available. Callers should treat False as a signal to stop sending.
    ''' </summary>
    Public Shared Function CheckAndShowSMSNotReady() As Boolean
        If DefaultSMSSenderId.Length = 0 Then
            XtraMessageBox.Show("Your account cannot send SMS because it has no mobile number or 'Use Default Sender Id' must be turn on.", "Send SMS", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        Else
            Return True
        End If
    End Function
    Public Shared Property currentUser() As User
        Get
            Return _currentUser
        End Get
        Set(ByVal value As User)
            _currentUser = value
        End Set
    End Property
    Public Shared Property Settings() As SystemSetting
        Get
            Return _setting
        End Get
        Set(ByVal value As SystemSetting)
            _setting = value
        End Set
    End Property
    Private Shared _setting As SystemSetting

    Public Shared Property SupplierTypeColours() As Dictionary(Of String, Color)
        Get
            ' Read once from the supplier type colours kept in the system settings (SystemColors).
            If _supplierTypeColours Is Nothing Then
                If Settings Is Nothing Then Settings = SystemSettingsExtended.SelectTopSystemSetting
                ' If no settings can be loaded, the cache stays Nothing and the next read tries
                ' again. Once the cache is filled, later changes to Settings are not picked up
                ' until the setter clears or replaces it.
                If Settings IsNot Nothing Then _supplierTypeColours = SystemSettingsExtended.SystemColours(Settings.SystemColors)
            End If
            Return _supplierTypeColours
        End Get
        Set(ByVal value As Dictionary(Of String, Color))
            ' Assigning Nothing forces the next read to rebuild the dictionary from the system
            ' settings.
            _supplierTypeColours = value
        End Set
    End Property

    Private Shared _supplierTypeColours As Dictionary(Of String, Color)

    Public Shared Property ConnLicensee() As String
        Get
            Return _connLicensee
        End Get
        Set(ByVal value As String)
            _connLicensee = value
        End Set
    End Property

    Public Shared Property LogDirectory() As String
        Get
            Return _LogDirectory
        End Get
        Set(ByVal value As String)
            _LogDirectory = value
        End Set
    End Property

    Public Shared Property AppsSendError() As Boolean
        Get
            Return _appsSendError
        End Get
        Set(ByVal value As Boolean)
            _appsSendError = value
        End Set
    End Property

    Public Shared Property AppsSendErrorToEmail() As String
        Get
            Return _appsSendErrorToEmail
        End Get
        Set(ByVal value As String)
            _appsSendErrorToEmail = value
        End Set
    End Property

    Public Shared ReadOnly Property XmlRootElement() As String
        Get
            Return _xmlRootElement
        End Get
    End Property
    Public Shared ReadOnly Property XmlConnElementName() As String
        Get
            Return _xmlConnElementName
        End Get
    End Property
    Public Shared ReadOnly Property XmlConnElementID() As String
        Get
            Return _xmlConnElementID
        End Get
    End Property
    Public Shared ReadOnly Property XmlConnectionFilePath() As String
        Get
            Return _xmlConnectionFilePath
        End Get
    End Property
    Public Shared ReadOnly Property XmlConnectionFileName() As String
        Get
            Return _xmlConnectionFileName
        End Get
    End Property
    Public Shared ReadOnly Property XmlUserSettingsElementName() As String
        Get
            Return _xmlUserSettingsElementName
        End Get
    End Property

    Public Shared ReadOnly Property XmlApplicationSettingsElementName() As String
        Get
            Return _xmlApplicationSettingsElementName
        End Get
    End Property

    Public Shared Property ListOfPermissions() As Dictionary(Of UserExtended.PermissionItem, Dictionary(Of String, Boolean))
        Get
            Return m_ListOfPermissions
        End Get
        Set(ByVal value As Dictionary(Of UserExtended.PermissionItem, Dictionary(Of String, Boolean)))
            m_ListOfPermissions = value
        End Set
    End Property

    Public Shared ReadOnly Property AllowedFileSize As Decimal
        Get
            Return m_allowedFileSize
        End Get
    End Property

    Public Shared ReadOnly Property AllowedFileSizeType As Utils.FileSizeType
        Get
            Return m_allowefFileSizeType
        End Get
    End Property

    ''' <summary>
    ''' Only suppresses finalization. No shared state is cleared, so disposing an instance leaves
    ''' every setting in place.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

End Class
''' <summary>
''' Pairs a client id with a connection string. isSelected is a plain flag that has no effect inside
''' this class.
''' </summary>
Public Class BraletixConnection

    Private mClientID As String = ""
    Private misSelected As Boolean = False
    Private mCnn As String = ""

    ''' <summary>
    ''' Builds a connection for another database by copying sourceCNN piece by piece and replacing
    ''' the Initial Catalog piece. Example: "Data Source=S;Initial Catalog=A;Integrated
    ''' Security=True" with DBName " B " gives "Data Source=S;Initial Catalog=B;Integrated
    ''' Security=True".
    ''' </summary>
    Public Shared Function createFromDBName(ClientID As String, DBName As String, sourceCNN As String) As BraletixConnection
        Dim tmpCNN As String = ""
        Dim lstCNN As String() = sourceCNN.Split(";"c)
        For Each cnn_piece As String In lstCNN
            ' The match is case-sensitive and the piece must start exactly with the keyword. So "
            ' Initial Catalog=A" or "initial catalog=A" is copied unchanged, and a string without
            ' such a piece gets no catalog added.
            If (cnn_piece.StartsWith("Initial Catalog")) Then
                ' A separator is added only once tmpCNN has content, so the pieces are rejoined
                ' with single semicolons. IIf evaluates both branches, which does no harm with
                ' these string literals.
                tmpCNN &= IIf(tmpCNN.Length > 0, ";", "") & "Initial Catalog=" & DBName.Trim()
            Else
                tmpCNN &= IIf(tmpCNN.Length > 0, ";", "") & cnn_piece
            End If
        Next
        Return New BraletixConnection With {
                        .ConnectionString = tmpCNN,
                        .ClientID = ClientID
                    }
    End Function
    Public Property ClientID As String
        Get
            Return mClientID
        End Get
        Set(value As String)
            mClientID = value
        End Set
    End Property

    Public Property isSelected() As Boolean
        Get
            Return misSelected
        End Get
        Set(ByVal value As Boolean)
            misSelected = value
        End Set
    End Property

    Public Property ConnectionString() As String
        Get
            Return mCnn
        End Get
        Set(ByVal value As String)
            mCnn = value
        End Set
    End Property

End Class
