' Gathers helpers used across the application: sizing a font to fit a text box height, shortening
' long file-system paths, validating and opening web addresses, rewriting an application-scoped
' setting in the executable's configuration file, and checking dotted IPv4 strings. Each routine
' works only on its arguments and does not rely on the others, except that pOpenURL passes the
' address through fbCheckURL before launching anything. Failures while opening addresses or
' editing settings are shown to the user in message boxes instead of being thrown.
Imports System.Configuration
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.Text
Imports System.Windows.Forms.VisualStyles

Module Utils

    ''' <summary>
    ''' Backing value for StrPtr; the property's startstr argument plays no part in get or set, so
    ''' every argument reads and writes this one value.
    ''' </summary>
    Private _strPtr As Long

    'To hide the flashing caret in textbox - call when you changed it, for example in _TextChanged:  
    'use this call: HideCaret(textbox.Handle.ToInt32) 
#Region " API Functions to hide/show caret "
    Friend Declare Function HideCaret Lib "user32.dll" (ByVal hwnd As Integer) As Integer
    Friend Declare Function ShowCaret Lib "user32.dll" (ByVal hwnd As Integer) As Integer

#End Region

    Private Property StrPtr(ByVal startstr As String) As Long
        Get
            Return _strPtr
        End Get
        Set(ByVal value As Long)
            _strPtr = value
        End Set
    End Property

    ''' <summary>
    ''' Measures the font's family in pixel units, then picks an em size so one line of text plus 7
    ''' pixels fills the box; for a family with em height 2048 and line spacing 2355, a 27-pixel box
    ''' gives (27 - 7) * 2048 / 2355, about 17.4 pixels.
    ''' </summary>
    Public Function GetFontForTextBoxHeight(ByVal TextBoxHeight As Integer, ByVal OriginalFont As Font) As Font
        Dim Height As Single = TextBoxHeight
        Dim fnt As Font
        fnt = New Font(OriginalFont.FontFamily, OriginalFont.Size, OriginalFont.Style, GraphicsUnit.Pixel)
        ' Raising heights below 8 keeps Height - 7 at least 1, so the new em size stays positive,
        ' which the Font constructor requires.
        If (Height < 8) Then Height = 8
        Dim emHeight As Single = fnt.FontFamily.GetEmHeight(fnt.Style)
        Dim spacing As Single = fnt.FontFamily.GetLineSpacing(fnt.Style)
        Dim newEmHeight As Single = (Height - 7) * emHeight / spacing
        ' The pixel-unit font above was needed only for the measures, so it is released here.
        fnt.Dispose()
        ' Built from the original family and style, not the disposed measuring copy; the caller
        ' owns the returned font and should dispose it.
        fnt = New Font(OriginalFont.FontFamily, newEmHeight, OriginalFont.Style, GraphicsUnit.Pixel)
        Return fnt
    End Function

    ''' <summary>
    ''' Keeps the optional drive prefix, the first two folders and the last two segments, and puts
    ''' "..." in place of the rest: C:\Users\me\Documents\Projects\app\file.txt becomes
    ''' C:\Users\me\...\app\file.txt. Paths with fewer than five segments after the prefix do not
    ''' match and come back unchanged.
    ''' </summary>
    Public Function fsPathShortener(ByVal path As String) As String
        Dim regex As String = "^(\w+:|)(\\[^\\]+\\[^\\]+\\).*(\\[^\\]+\\[^\\]+)$"
        Dim newPath As String = "$1$2...$3"
        Dim shortPath As String
        If System.Text.RegularExpressions.Regex.IsMatch(path, regex) Then
            shortPath = System.Text.RegularExpressions.Regex.Replace(path, regex, newPath)
        Else
            shortPath = path
        End If
        Return shortPath
    End Function

    'Opens external url in default internet browser
    Friend Sub pOpenURL(ByVal url As String, ByVal ParamArray params() As String)
        Try
            If fbCheckURL(url) Then
                Dim paramList As String = String.Empty
                ' A ParamArray called with no extra arguments arrives as an empty array; the
                ' Nothing test covers a caller passing Nothing explicitly.
                If params Is Nothing OrElse params.Length <= 0 Then
                    'NOTHING
                Else
                    paramList = "?"
                    ' Joins entries with "&" after "?", so ("a=1", "b=2") gives url?a=1&b=2; any
                    ' Nothing or empty entry drops the whole query and the bare url is opened.
                    For i As Integer = 0 To params.Length - 1
                        If params(i) IsNot Nothing Then
                            If params(i) <> String.Empty Then
                                paramList += params(i)
                                If i < params.Length - 1 Then
                                    paramList += "&"
                                Else : End If
                            Else
                                paramList = String.Empty
                                Exit For
                            End If
                        Else
                            paramList = String.Empty
                            Exit For
                        End If
                    Next
                End If
                ' The shell opens the string with its default handler; any exception it raises
                ' goes to the Catch below and shows ErrorOpeningURL.
                System.Diagnostics.Process.Start(url & paramList)
            Else
                MsgBox(String.Format(My.Resources.ErrorWrongURL, url), MsgBoxStyle.Critical, Nothing)
            End If
        Catch ex As Exception
            MsgBox(String.Format(My.Resources.ErrorOpeningURL, url), MsgBoxStyle.Critical, Nothing)
        End Try
    End Sub

    'Check URL validity
    Friend Function fbCheckURL(ByVal url As String) As Boolean
        Dim result As Boolean = False
        ' Accepts an optional http or https scheme, a host containing at least one dot, and at
        ' least one further allowed character; a bare word with no dot fails.
        Dim URLregex As String = "^(?:http(s)?:\/\/)?[\w.-]+(?:\.[\w\.-]+)+[\w\-\._~:/?#[\]@!\$&'\(\)\*\+,;=.]+$"
        If System.Text.RegularExpressions.Regex.IsMatch(url, URLregex) Then
            result = True
        Else
            'NOTHING
        End If
        Return result
    End Function

    'Change Application Settings
    Friend Sub pChangeMyAppScopedSetting(ByVal settingName As String, ByVal newValue As String)
        Dim config As System.Configuration.Configuration
        ' Application-scoped settings are read-only through the Settings API, so the config file's
        ' XML is edited and saved directly.
        config = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)
        Dim doc As New Xml.XmlDocument()
        Try
            ' Keeps the file's original formatting when it is saved back.
            doc.PreserveWhitespace = True
            doc.Load(config.FilePath.Trim)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Try
            Dim iApplicationSettingsNr As Integer
            Dim iSectionNr As Integer
            Dim iChildNodeNr As Integer
            Dim iParentChildren As Integer
            ' Walks every applicationSettings element, each section inside it and each setting in
            ' a section, so a name matching in several sections is updated in all of them.
            For iApplicationSettingsNr = 0 To doc.GetElementsByTagName("applicationSettings").Count - 1 Step 1
                For iSectionNr = 0 To doc.GetElementsByTagName("applicationSettings").Item(iApplicationSettingsNr).ChildNodes.Count - 1 Step 1
                    For iChildNodeNr = 0 To doc.GetElementsByTagName("applicationSettings").Item(iApplicationSettingsNr).ChildNodes.Item(iSectionNr).ChildNodes.Count - 1 Step 1
                        If doc.GetElementsByTagName("applicationSettings").Item(iApplicationSettingsNr).ChildNodes.Item(iSectionNr).ChildNodes.Item(iChildNodeNr).Name = "setting" Then
                            ' Matches on the setting's first attribute, whatever it is called, so
                            ' the name attribute must come first.
                            If doc.GetElementsByTagName("applicationSettings").Item(iApplicationSettingsNr).ChildNodes.Item(iSectionNr).ChildNodes.Item(iChildNodeNr).Attributes.Item(0).Value = settingName Then
                                For iParentChildren = 0 To doc.GetElementsByTagName("applicationSettings").Item(iApplicationSettingsNr).ChildNodes.Item(iSectionNr).ChildNodes.Item(iChildNodeNr).ChildNodes.Count - 1 Step 1
                                    If doc.GetElementsByTagName("applicationSettings").Item(iApplicationSettingsNr).ChildNodes.Item(iSectionNr).ChildNodes.Item(iChildNodeNr).ChildNodes.Item(iParentChildren).Name = "value" Then
                                        doc.GetElementsByTagName("applicationSettings").Item(iApplicationSettingsNr).ChildNodes.Item(iSectionNr).ChildNodes.Item(iChildNodeNr).ChildNodes.Item(iParentChildren).InnerText = newValue
                                    End If
                                Next
                            End If
                        End If
                    Next
                Next
            Next
            ' The file is saved only after the whole walk succeeds; an exception during the loops
            ' skips the save and leaves the file as it was.
            doc.Save(config.FilePath.Trim)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    'Check IPv4 address validity
    Friend Function fbCheckIP(ByVal ipStr As String) As Boolean
        Dim result As Boolean = False
        Try
            If Not ipStr Is Nothing AndAlso (ipStr.Length > 0 And ipStr.Length < 16) AndAlso ipStr.Split("."c).Length = 4 Then
                Dim ipAddr As IPAddress = Nothing
                result = IPAddress.TryParse(ipStr, ipAddr)
                Return result
            Else
                'NOTHING
            End If
        Catch ex As Exception
            result = False
        End Try
        Return result
    End Function

End Module
