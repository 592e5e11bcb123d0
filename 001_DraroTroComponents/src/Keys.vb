''' <summary>
''' Groups shared string constants by area: file and job names, SQL text, a custom-property field
''' name, user-facing error messages, and COM ProgIDs for Redemption, DraroTro and Office.
''' GetDraroTroLabelsSql joins pDictionary to plabel on ilblkey and orders rows by trimmed,
''' lower-cased table and then field name. It returns mEnglish as Label unchanged and FieldType
''' trimmed but keeps its case; the other columns are trimmed and lower-cased. TestSQL returns at
''' most one PBUS row. Each Redemption ProgID is paired with a DraroTro ProgID of the same kind, in
''' the same order.
''' </summary>
Public Class Keys

    Public Class General
        Public Const EnvironmentsFilename As String = "Environments.xml"
        Public Const ApiTest As String = "ApiTest"
        Public Const AnalyticsReportsJob As String = "AnalyticsReportsJob"
    End Class

    Public Class Queries
        Public Const GetDraroTroLabelsSql As String = "SELECT mEnglish Label, LOWER(LTRIM(RTRIM(cname))) FieldName, LTRIM(RTRIM(LOWER(ctable))) [Table], LTRIM(RTRIM(cilk)) FieldType, RTRIM(LTRIM(LOWER(cpick))) PickList, RTRIm(LTRIM(LOWER(ctag))) PicklistTag FROM pDictionary INNER JOIN plabel ON plabel.ilblkey = pdictionary.ilblkey ORDER BY LTRIM(RTRIM(LOWER(ctable))), LOWER(LTRIM(RTRIM(cname))) "
        Public Const TestSQL As String = "SELECT TOP 1 ibuskey FROM PBUS"
    End Class

    Public Class CustomProperties
        Public Const PickListValueField As String = "Value"
    End Class

    Public Class ErrorMessages
        Public Const WordNotInstalled As String = "Microsoft Word is not installed"
        Public Const FileNotFound As String = "File not found"
        Public Const ErrorOpeningWordDocument As String = "Error opening Word document"
        Public Const ErrorConvertingWordDocumentToHtml As String = "Error converting Word Document to html file."
        Public Const NotConnectedToInternet As String = "You are currently offline. Please check your Internet connection."
        Public Const InvalidItemType As String = "Invalid item type"
        Public Const ErrorCreatingAppointmentItem As String = "Error creating appointment item"
        Public Const ErrorCreatingContactItem As String = "Error creating contact item"
        Public Const ErrorCreatingEmailItem As String = "Error creating email item"
        Public Const ErrorCreatingTaskItem As String = "Error creating task item"
        Public Const ErrorCreatingSafeMailItem As String = "Error creating safe email item"
        Public Const ErrorCreatingSafeContactItem As String = "Error creating safe contact item"
        Public Const ErrorRetrievingCurrentExchangeUser As String = "Error retrieving current exchange user"
        Public Const ErrorCreatingCurrentSafeUser As String = "Error creating SafeCurrentUser"
        Public Const ErrorCreatingOutlookInstance As String = "Error creating Outlook instance"
        Public Const ErrorConnectingToMapiNamespace As String = "Error connecting to MAPI Namespace"
        Public Const ErrorCopyingAttachmentToDisk As String = "Error copying attachment to disk"
    End Class

    Public Class Redemption
        ''' <summary>
        ''' Each Redemption ProgID has a DraroTro entry of the same kind below it.
        ''' </summary>
        Public Const RedemptionSafeMailItem As String = "Redemption.SafeMailItem"
        Public Const RedemptionMapiUtils As String = "Redemption.MapiUtils"
        Public Const RedemptionRdoSession As String = "Redemption.RdoSession"
        Public Const RedemptionSafeContactItem As String = "Redemption.SafeContactItem"
        Public Const RedemptionSafeCurrentUser As String = "Redemption.SafeCurrentUser"
        Public Const DraroTroSafeMailItem As String = "DraroTroCRMOutlookTools.DraroTroMailItem"
        Public Const DraroTroMapiUtils As String = "DraroTroCRMOutlookTools.DraroTroMapiUtils"
        Public Const DraroTroRdoSession As String = "DraroTroCRMOutlookTools.DraroTroRdoSession"
        Public Const DraroTroSafeContactItem As String = "DraroTroCRMOutlookTools.DraroTroContactItem"
        Public Const DraroTroSafeCurrentUser As String = "DraroTroCRMOutlookTools.DraroTroCurrentUser"
    End Class

    Public Class Office
        Public Const OutlookApplication As String = "Outlook.Application"
        Public Const WordApplication As String = "Word.Application"
    End Class

End Class
