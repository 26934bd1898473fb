Namespace RTIReturnWCF
    
    ''' <summary>
    ''' Declares the submission calls for real-time payroll returns, with one form for a single
    ''' return and one for a batch.
    ''' </summary>
    Public Interface RTIReturn
        
        ''' <summary>
        ''' TestMode and IsAgentSubmission are passed as flags beside the payload, and the result
        ''' comes back as a single String.
        ''' </summary>
        Function PostNewRTIReturn(ByVal TestMode As Boolean, ByVal CompanyName As String, ByVal LicensedCompanyPasscode As String, ByVal HMRCMessageType As String, ByVal PayloadFileType As String, ByVal PayloadContent As String, ByVal UploadedByEmail As String, ByVal IsAgentSubmission As Boolean, ByVal NewTaxOfficeNumber As String, ByVal NewTaxOfficeReference As String, ByVal NewSenderID As String, ByVal NewSenderPassword As String) As String
        
        ''' <summary>
        ''' The parameters are the same twelve as PostNewRTIReturn in the same order, with only
        ''' BatchRef added at the end, so callers can switch between the two by adding that last
        ''' argument.
        ''' </summary>
        Function PostNewRTIReturnBatch(ByVal TestMode As Boolean, ByVal CompanyName As String, ByVal LicensedCompanyPasscode As String, ByVal HMRCMessageType As String, ByVal PayloadFileType As String, ByVal PayloadContent As String, ByVal UploadedByEmail As String, ByVal IsAgentSubmission As Boolean, ByVal NewTaxOfficeNumber As String, ByVal NewTaxOfficeReference As String, ByVal NewSenderID As String, ByVal NewSenderPassword As String, ByVal BatchRef As String) As String
    End Interface
    
End Namespace
