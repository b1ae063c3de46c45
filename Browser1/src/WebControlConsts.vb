''' <summary>
''' Defines the numeric codes that the browser control and its host exchange. eEVENT_PROCESSING
''' values travel as the lParam of WM_USER posts that tell the host a page event happened.
''' eFRAMES_PROCESSING values select which page operation WebViewEdge.WebCommand runs. Several of
''' those names share one operation.
''' </summary>
Public Module WebControlConsts
    ''' <summary>
    ''' Event codes that WebViewEdge posts to NotifyHandle. Each value is a distinct power of two
    ''' (1024 through 8192), but each post carries exactly one of them.
    ''' </summary>
    Enum eEVENT_PROCESSING
        eEVENT_NAVIGATED = 1024
        eEVENT_DOCUMENTCOMPLETED = 2048
        eEVENT_DOCUMENTTITLECHANGED = 4096
        eEVENT_DRAGENTER = 8192
    End Enum

    ''' <summary>
    ''' WebCommand's saction values. The base commands step by 10, and each _with_Return variant is
    ''' its base value plus one. WebCommand puts the later names in the same Case as a base command,
    ''' so, for example, ADXFRAMES_SETPANE (250) and FRAME_CURRENT (280) run exactly the
    ''' eDocument_Navigate_Frame (1) code.
    ''' </summary>
    Enum eFRAMES_PROCESSING
        eDocument_Navigate_Frame = 1
        eDocument_DomDocument_InvokeScript_arg1 = 10
        eDocument_DomDocument_InvokeScript_arg1_with_Return = 11
        eDocument_Window_DomWindow_execScript_arg1 = 20
        eDocument_Window_DomWindow_execScript_arg1_with_Return = 21
        eDocument_Write_arg1 = 30
        eDocument_DomDocument_frames_arg1_document_body_innerHtml_arg2 = 40
        eDocument_DomDocument_frames_arg1_document_location_href_get = 50
        eDocument_DomDocument_frames_arg1_document_location_href_set_arg2 = 60
        eDocument_DomDocument_GetElementById_arg1_innerHtml_arg2 = 70
        eDocument_DomDocument_GetElementById_arg1_style_display_arg2 = 80
        eDocument_DomDocument_GetElementById_arg1_src_arg2 = 90
        eDocument_Title_get = 100
        eDocument_Title_set_arg1 = 110
        eBody_GetAttribute_arg1 = 120
        eBody_SetAttribute_arg1_arg2 = 130

        ' The commands the Outlook add-in (011) sends to its pane, as 009 numbers them.
        ADXFRAMES_FINDPANE = 200
        ADXFRAMES_GETPANE = 210
        ADXFRAMES_HIDEPANE = 220
        ADXFRAMES_RESPONDPANE = 230
        ADXFRAMES_SETFRAME = 240
        ADXFRAMES_SETPANE = 250
        BROWSE_EXECUTE_JAVASCRIPT_IFRAMES = 260
        EXECUTE = 270
        FRAME_CURRENT = 280
        NotificationQueue = 290
        Parameter1 = 300
        ProcessingInstruction = 310
        WEBCOMMAND_GETCURRENTEVENT = 320
        WEBCOMMAND_REGISTEREVENT = 330
        WEBCOMMAND_RUNJAVASCRIPT = 340
        eSET_HTML_NO_REFRESH = 350
        reload_current_active_frame = 360
    End Enum
End Module
