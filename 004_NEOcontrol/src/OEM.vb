''' <summary>
''' Brand values of the running build. The maker's brand is in My.Resources.MELDAREL; a re-brand puts
''' its own values in My.Resources.OEM, and each value it gives there replaces the maker's.
''' </summary>
Module OEM

    ' Read by Main's field initialisers, before pProcessOEMdataFiles runs.
    Friend ReadOnly cDEFAULT_APP_DATA_FOLDER_NAME As String = fsBrandString(My.Resources.OEM.DEFAULT_APP_DATA_FOLDER_NAME, My.Resources.MELDAREL.DEFAULT_APP_DATA_FOLDER_NAME)

    Friend cAPP_NAME As String = String.Empty
    Friend cIMG_APP_ICON As Icon = Nothing
    Friend cIMG_COMPANY_LOGO As Image = Nothing
    Friend cIMG_PRODUCT_LOGO As Image = Nothing
    Friend cCOPYRIGHT As String = String.Empty
    Friend cUPDATE_URL As String = String.Empty
    Friend cSUPPORT_URL As String = String.Empty
    ''' <summary>Without the dot.</summary>
    Friend cAPP_COMMON_FILE_EXTENSION As String = String.Empty
    ''' <summary>Model names of the devices this program may connect to start with it.</summary>
    Friend DEFAULT_MASTER_PREFIX As String = String.Empty

    Friend Sub pProcessOEMdataFiles()
        cAPP_NAME = fsBrandString(My.Resources.OEM.APP_NAME, My.Resources.MELDAREL.APP_NAME)
        cIMG_APP_ICON = If(My.Resources.OEM.ico_oem, My.Resources.MELDAREL.ico_app)
        cIMG_COMPANY_LOGO = If(My.Resources.OEM.company_logo, My.Resources.MELDAREL.COMPANY_LOGO)
        cIMG_PRODUCT_LOGO = If(My.Resources.OEM.product_logo, My.Resources.MELDAREL.PRODUCT_LOGO)
        cCOPYRIGHT = fsBrandString(My.Resources.OEM.COPYRIGHT, My.Resources.MELDAREL.COPYRIGHT)
        cUPDATE_URL = fsBrandString(My.Resources.OEM.UPDATE_URL, My.Resources.MELDAREL.UPDATE_URL)
        cSUPPORT_URL = fsBrandString(My.Resources.OEM.SUPPORT_URL, My.Resources.MELDAREL.SUPPORT_URL)
        cAPP_COMMON_FILE_EXTENSION = fsBrandString(My.Resources.OEM.COMMON_FILE_EXTENSION, My.Resources.MELDAREL.COMMON_FILE_EXTENSION)
        DEFAULT_MASTER_PREFIX = fsBrandString(My.Resources.OEM.MASTER_PREFIX, My.Resources.MELDAREL.MASTER_PREFIX)
    End Sub

    Private Function fsBrandString(oemValue As String, makerValue As String) As String
        If String.IsNullOrEmpty(oemValue) Then Return If(makerValue, String.Empty)
        Return oemValue
    End Function

End Module
