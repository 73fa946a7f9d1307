' Stand-in for the front end's communication layer (com.sap.bi.et.Communication): the factory
' that hands out the reporting server (RZX2rfc in stubs/), the text pool and the URL service.
Namespace com.sap.bi.et.Communication

    Public Enum UrlService
        URL_LDOC
    End Enum

    Public Class SAPConnection
        Public ReadOnly Property ServerVersion() As String
            Get
                Return CommunicationFactory.RZX2.ServerVersion
            End Get
        End Property
    End Class

    Public Class CommunicationFactory
        Private Shared mRZX2 As RZX2rfc
        Private Shared ReadOnly mConnection As New SAPConnection

        ''' <summary>The server; a new RZX2rfc starts again from the data file.</summary>
        Public Shared Property RZX2() As RZX2rfc
            Get
                If mRZX2 Is Nothing Then mRZX2 = New RZX2rfc
                Return mRZX2
            End Get
            Set(ByVal Value As RZX2rfc)
                mRZX2 = Value
            End Set
        End Property

        Public Shared ReadOnly Property SAPConnection() As SAPConnection
            Get
                Return mConnection
            End Get
        End Property

        ''' <summary>Shows the text and the code; eIsError tells whether the code was an error.</summary>
        Public Shared Sub HandleSubRc(ByVal iSubRc As Integer, ByVal iText As String, ByRef eIsError As Boolean)
            eIsError = iSubRc <> 0
            If eIsError Then MsgBox(iText & " (" & iSubRc & ")", MsgBoxStyle.Exclamation)
        End Sub
    End Class

    Public Class BExTextPool
        ''' <summary>The default text with &amp;1, &amp;2, ... replaced by the arguments.</summary>
        Public Shared Function R3Text(ByVal iID As String, ByVal iDefault As String, ByVal ParamArray iArgs() As Object) As String
            Dim lText As String = iDefault
            For lIndex As Integer = iArgs.Length To 1 Step -1
                lText = lText.Replace("&" & lIndex, CStr(iArgs(lIndex - 1)))
            Next
            Return lText
        End Function
    End Class

    Public Class BExURLServices
        ''' <summary>The server's web address, from the setting BEX_SERVER_URL (this machine by default).</summary>
        Public Shared Function ConstructURL3x(ByVal iService As UrlService, ByVal iCommand As String, ByVal iMode As Integer, ByVal iExtra As String, ByVal iParams As Object, ByVal iValues As Object) As String
            Dim lBase As String = Environment.GetEnvironmentVariable("BEX_SERVER_URL")
            If String.IsNullOrEmpty(lBase) Then lBase = "http://localhost/sap/bw/BEx?"
            Return lBase & iCommand
        End Function
    End Class

End Namespace
