' Keeps application-wide state and helpers in one module: a status string echoed to the console,
' the current and previous language, and an XML translation store. GetLang reads captions from
' LangSettings, which is loaded on first use from NordevelLangSettings.XML in the application
' directory, and asks for and records missing ones through SaveLangSetting. InitLang walks a
' control tree and its menus and passes their captions through GetLang. Translation only runs once
' Language has been set to a value different from LastLanguage, so Language must be assigned
' before InitLang is called. The rest are string helpers for search text, SQL, XML keys and line
' breaks, plus mail and platform checks.
Option Explicit On

Module modGlobal

    Public t As Double
    ''' <summary>
    ''' Gets or sets the language.
    ''' </summary>
    ''' <value>The language.</value>
    ''' <remarks></remarks>
    Public Property Language(Optional ByVal blnSaveSetting As Boolean = True) As String
        Get
            Return _Language
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                Throw New ApplicationException("Empty Language not allowed!")
            End If
            ' On the first assignment the previous language is taken as "Deutsch". Setting
            ' "English" first therefore gives a pair that GetLang and InitLang treat as a change
            ' and translate, while setting "Deutsch" first leaves both returning texts unchanged.
            ' Each later assignment keeps the value it replaces, so setting the same language
            ' twice in a row also stops translation.
            If String.IsNullOrEmpty(_Language) Then
                _lastLanguage = "Deutsch"
            Else
                _lastLanguage = _Language
            End If
            _Language = value

            If blnSaveSetting Then
                ' The language is persisted through SaveSetting; pass False to switch the language
                ' for this session only.
                SaveSetting("nordevel", "Settings", "Language", _Language)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Assigning this directly changes what GetLang and InitLang compare against _Language, so it
    ''' can switch translation on or off without touching the stored language.
    ''' </summary>
    Friend Property LastLanguage() As String
        Get
            Return _lastLanguage
        End Get
        Set(ByVal value As String)
            _lastLanguage = value
        End Set
    End Property

    Private _gStatus As String
    Private _Language As String
    Private _lastLanguage As String
    ''' <summary>
    ''' Translation tree of root, form section, key and language, where each leaf's text is one
    ''' caption. GetLang and SaveLangSetting create and load it on first use, and SaveLangSetting
    ''' edits it in memory.
    ''' </summary>
    Friend LangSettings As Xml.XmlDocument
    Friend strUndefined As String
    ''' <summary>
    ''' Every assignment writes the text to the console. It is also shown in a message box when the
    ''' command line contains "-m" anywhere (compared case-insensitively) and gNoMsgBox is False, so
    ''' each assignment, such as those in CreateArrFromString, pops up in that mode.
    ''' </summary>
    Public Property gStatus() As String
        Get
            Return _gStatus
        End Get
        Set(ByVal Value As String)
            _gStatus = Value
            Console.WriteLine(_gStatus)
            If (InStr(Command(), "-m", CompareMethod.Text) <> 0) And Not gNoMsgBox Then
                MsgBox(_gStatus)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Last answer of the overwrite dialog in SaveLangSetting. Once it is alwaysyes or alwaysno,
    ''' the dialog is no longer shown and that answer applies to every later overwrite.
    ''' </summary>
    Friend LangYesNoAlw As dlgYesNoAlways.enumYesNoAlways
    Public gNoMsgBox As Boolean
    Public gmnuC As ContextMenuStrip
    Public gShutdown As Boolean
    Friend gDebug As Boolean
    ''' <summary>
    ''' Context menus already translated in the current InitLang pass. It is recreated at the top
    ''' level, so a menu shared by several controls is translated once per pass.
    ''' </summary>
    Private cl As ObjectModel.Collection(Of ContextMenuStrip)
    ''' <summary>
    ''' Compares names case-sensitively against the open forms, skipping any that report
    ''' InvokeRequired, that is, forms created on another thread. Returns False, the default value,
    ''' when nothing matches.
    ''' </summary>
    Public Function FormLoaded(ByVal strForm As String) As Boolean

        Dim F As Form
        For Each F In Application.OpenForms
            If (F.InvokeRequired = False) Then
                If F.Name = strForm Then
                    FormLoaded = True
                    Exit Function
                End If
            End If
        Next
    End Function

    Public Enum PlatFormTypes
        unknown = 0
        x86 = 1
        x64 = 2
    End Enum

    Public Function APPVersion() As String

        APPVersion = My.Application.Info.Version.ToString

    End Function

    ''' <summary>
    ''' An empty description is replaced by the message modErrorHandling.GetErrorMsg gives for the
    ''' number, and then Err.Raise throws. The ByRef arguments are not changed.
    ''' </summary>
    Public Sub RaiseError(ByRef ErrorNumber As Integer, ByRef Description As String, ByRef Source As String)
        Dim s As String

        If Description = "" Then
            s = modErrorHandling.GetErrorMsg(ErrorNumber)
        Else
            s = Description
        End If

        Err.Raise(ErrorNumber, Source, s)
    End Sub

    ''' <summary>
    ''' Splits search text into words and, unless blnNoOps is set, into separate "(" and ")" tokens.
    ''' It scans s for a divider, cuts off the text before it as a word, shortens s to what follows
    ''' the divider and restarts the scan. Example: "Kopf (Schmerz)" gives {"Kopf", "(", "Schmerz",
    ''' ")"}. Any runtime error is raised again with number -2147219040 and APPVersion as source.
    ''' </summary>
    Public Function CreateArrFromString(ByVal s As String, Optional ByVal blnNoOps As Boolean = False, Optional ByRef blnFast As Boolean = False) As String()
        On Error GoTo ErrHandler

        gStatus = "modGlobal.CreateArrFromString Start"
        Dim strDivider As String
        Dim blnNotTooFar As Boolean
        Dim Pos As Integer
        Dim CharPos As Integer
        Dim terminator() As Char
        Dim arrNew() As String = Nothing
        Dim NumEl As Integer
        Dim Index As Integer

        ReDim terminator(0)
        terminator(0) = " "c

        gStatus = "modGlobal.CreateArrFromString Start"

        CharPos = 1

        s = s.Trim

        ' The fast path only splits on single spaces after trimming, so two spaces in a row yield
        ' an empty element and no divider other than the space is honoured.
        If blnFast Then
            Return s.Split(terminator)
        End If
        ' Text of two characters or fewer is returned as a single element, even when it contains a
        ' divider.
        If s.Length > 2 Then

            ' The loop limit is fixed at the original length. Index is set back to 0 after each
            ' cut so the next pass starts at the first character of the shortened s, and the
            ' explicit length checks end the loop once the rest is used up.
            For Index = 1 To s.Length
                If ((s.Length - Index) < 0) Then Exit For
                strDivider = Mid(s, Index, 1)
                ' Pos is above zero when the character is one of the dividers, CR and LF included.
                Pos = InStr(1, " ,.;:()-_+*~#" & vbCrLf, strDivider, CompareMethod.Binary)

                If Pos > 0 Then
                    ' A word is kept only when at least two characters precede the divider. A
                    ' single character, or an empty piece between two dividers, is dropped
                    ' together with the divider, so "a b c" gives only {"c"}.
                    If Index > 2 Then
                        If blnNoOps Then
                            ' With blnNoOps the piece is kept only when the text before the
                            ' divider contains "(" or ")", or contains "and" or "or" in any case;
                            ' otherwise it is discarded together with the divider.
                            blnNotTooFar = (InStr(Left(s, Index - 1), "(", CompareMethod.Binary) <> 0) Or (InStr(Left(s, Index - 1), ")", CompareMethod.Binary) <> 0) Or (InStr(Left(s, Index - 1), "and", CompareMethod.Text) <> 0) Or (InStr(Left(s, Index - 1), "or", CompareMethod.Text) <> 0)
                        Else
                            blnNotTooFar = True
                        End If
                        If blnNotTooFar Then
                            ReDim Preserve arrNew(NumEl)

                            arrNew(NumEl) = Left(s, Index - 1)

                            If ((s.Length - Index) < 0) Then
                                NumEl = NumEl + 1
                                s = ""
                            Else
                                s = Right(s, s.Length - Index)
                                NumEl = NumEl + 1
                                Index = 0
                            End If
                        ElseIf ((s.Length - Index) >= 0) Then
                            s = Right(s, s.Length - Index)
                            Index = 0
                        End If
                    ElseIf ((s.Length - Index) >= 0) Then
                        s = Right(s, s.Length - Index)
                        Index = 0
                    End If
                    ' Parentheses are emitted as tokens of their own, after any word before them,
                    ' which is the form isOperator recognises. With blnNoOps they act only as
                    ' dividers.
                    If ((strDivider = ")") Or (strDivider = "(")) And Not blnNoOps Then
                        ReDim Preserve arrNew(NumEl)
                        arrNew(NumEl) = strDivider
                        NumEl = NumEl + 1
                    End If
                    If ((s.Length - Index) < 1) Then
                        Exit For
                    End If
                End If
            Next
            ' Whatever follows the last divider becomes the final element. When nothing was cut
            ' off at all, s is returned as a single element, possibly empty.
            If NumEl = 0 Or s.Length > 0 Then
                ReDim Preserve arrNew(NumEl)
                arrNew(NumEl) = s
            End If

        Else
            ReDim arrNew(0)
            arrNew(0) = s
        End If

        Return arrNew
ErrHandler:
        ' The Return above keeps normal flow out of this handler. The message carries gStatus and
        ' the text MakeErrText builds from Err.
        Dim ErrText As String = "Status: " & gStatus & " //Fehler in modGlobal.CreateArrFromString" & MakeErrText(Err)
        gStatus = "xxxErrHandler"

        modGlobal.RaiseError(-2147219040, ErrText, APPVersion)
    End Function

    ''' <summary>
    ''' Recognises AND and OR in any case and the exact parenthesis tokens that CreateArrFromString
    ''' emits; any other text returns False, the default value.
    ''' </summary>
    Public Function isOperator(ByVal s As String) As Boolean
        If (s.ToUpper = "AND" OrElse s.ToUpper = "OR" OrElse s = "(" OrElse s = ")") Then
            Return True
        End If
    End Function

    ''' <summary>
    ''' Joins with single spaces. A separator is written only once the result is non-empty, so
    ''' leading empty elements leave no space while later empty ones add an extra one.
    ''' </summary>
    Public Function makeArrtoString(ByRef arrWords() As String) As String
        Dim I As Integer
        Dim strTemp As String = ""

        For I = LBound(arrWords) To UBound(arrWords)
            If (strTemp <> "") Then
                strTemp += " "
            End If
            strTemp += arrWords(I)
        Next
        Return strTemp


    End Function
    ' NAME : HiWord
    '
    ' Returns High Word from an Integer:

    Public Function HiWord(ByRef longInt As Integer) As Short
        ' The mask keeps the upper 16 bits and the exact division shifts them down, keeping the
        ' sign: &H12345678 gives &H1234 (4660) and -1 gives -1.
        HiWord = CShort((longInt And &HFFFF0000) / &H10000)
    End Function

    ' NAME : LoWord
    '
    ' Returns the Low Word from an Integer:

    Public Function LoWord(ByRef longInt As Integer) As Integer
        ' Unlike HiWord, the result is not sign-extended: &H12345678 gives &H5678 and -1 gives
        ' 65535.
        LoWord = longInt And &HFFFF
    End Function
    Public Function ExtractWhereFROMSQL(ByVal qry As String, Optional ByVal WithoutWhere As Boolean = False) As String
        Dim lngPos As Integer

        'entferne zusätzliches Sortieren
        lngPos = InStr(1, qry, "Order By", CompareMethod.Text)
        If lngPos Then qry = Left$(qry, lngPos - 1)
        'entferne den ersten FROM im SQL Ausdruch den sonsten gibts nen Fehler!!!
        lngPos = InStr(1, qry, "WHERE", CompareMethod.Text)
        If lngPos Then
            ' True counts as -1 in VB arithmetic, so WithoutWhere * -5 is 5 and also drops the
            ' keyword. Example: "SELECT * FROM t WHERE a=1 ORDER BY a" is first cut to the 26
            ' characters before ORDER. WHERE starts at 17, so the 10 characters "WHERE a=1 " are
            ' kept, or " a=1 " without the keyword.
            qry = Right$(qry, qry.Length - lngPos + 1 - WithoutWhere * -5)

        Else
            Throw New ApplicationException("modGlobal.ExtractWhereFROMSQLWhere not found")
        End If
        Return qry
    End Function

    ''' <summary>
    ''' Decides whether one occurrence stands as a whole word: the first one found ignoring case,
    ''' unless a position is passed. It must start the text or follow a space, comma, period,
    ''' semicolon or underscore, and it must end the text or precede one of them. Later occurrences
    ''' are not examined. Example: "kopf" in "Kopf, Hals" is found at 0 and followed by "," so True;
    ''' "hals" in "Halsweh" is followed by "w" so False. No match returns False by default.
    ''' </summary>
    Friend Function ChkFoundWholeWord(ByVal s As String, ByVal ltxtSearch As String, Optional ByVal found As Int32 = -1) As Boolean
        Dim FirstSym As Boolean
        Dim LastSym As Boolean
        If found = -1 Then
            found = s.IndexOf(ltxtSearch, StringComparison.CurrentCultureIgnoreCase)
        End If
        If found > -1 Then
            If found = 0 Then
                FirstSym = True
            ElseIf " ,.;_".IndexOf(s.Substring(found - 1, 1)) > -1 Then
                FirstSym = True
            End If
            If found + ltxtSearch.Length = s.Length Then
                LastSym = True
            ElseIf " ,.;_".IndexOf(s.Substring(found + ltxtSearch.Length, 1)) > -1 Then
                LastSym = True
            End If
            If FirstSym And LastSym Then
                Return True
            End If
            Return False
        End If
    End Function
    ''' <summary>
    ''' Sends a plain-text message through an SMTP server on localhost, requesting a delivery
    ''' notification on failure. Failures are not thrown: the exception's message and that of each
    ''' inner exception are shown in turn, and both mail objects are disposed either way.
    ''' </summary>
    Public Sub SendMail(ByVal StrMailfrom As String, ByVal StrMailTo As String, ByVal StrMailSubj As String, ByVal StrMailBody As String, ByVal FlagMailformat As Boolean)
        Dim objSmtp As System.Net.Mail.SmtpClient = New System.Net.Mail.SmtpClient
        Dim objMail As System.Net.Mail.MailMessage = Nothing
        Try
            objSmtp.Host = "localhost"

            objSmtp.DeliveryMethod = System.Net.Mail.SmtpDeliveryMethod.Network

            objMail = New System.Net.Mail.MailMessage
            With objMail
                .From = New System.Net.Mail.MailAddress(StrMailfrom)
                .To.Add(StrMailTo)
                .Subject = StrMailSubj
                .IsBodyHtml = False
                .DeliveryNotificationOptions = System.Net.Mail.DeliveryNotificationOptions.OnFailure
                .Body = StrMailBody
            End With
            objSmtp.Send(objMail)
        Catch ex As Exception
            MsgBox(ex.Message)
            While ex.InnerException IsNot Nothing
                ex = ex.InnerException
                MsgBox(ex.Message)
            End While
        Finally
            If objMail IsNot Nothing Then objMail.Dispose()
            objSmtp.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Uses the form's Name as the section; without a form it returns an empty string rather than
    ''' currentValue.
    ''' </summary>
    Public Function GetLang(ByVal Key As String, ByVal currentValue As String, ByRef F As Form) As String
        If F IsNot Nothing Then
            Return GetLang(Key, currentValue, F.Name)
        End If
        Return ""
    End Function
    ''' <summary>
    ''' Looks up root, FormName, Key and then the current language in LangSettings, and returns that
    ''' text. Form and key are first turned into XML names by CreateXMLKey. While the previous
    ''' language is Deutsch or unset, currentValue is stored as the Deutsch text, so untranslated
    ''' captions collect in the tree as they are shown. A missing translation is asked for with an
    ''' InputBox and stored under the current language.
    ''' </summary>
    Public Function GetLang(ByVal Key As String, ByVal currentValue As String, Optional ByVal FormName As String = "general") As String
        FormName = CreateXMLKey(FormName)
        Key = CreateXMLKey(Key)

        ' Text whose key form is empty, such as "123" or "--", and a form or key that cannot form
        ' a name, are returned untranslated.
        If String.IsNullOrEmpty(CreateXMLKey(currentValue)) Or String.IsNullOrEmpty(FormName) Or String.IsNullOrEmpty(Key) Then
            Return currentValue
        End If
        ' No language change since the last assignment means the interface already shows the
        ' wanted texts.
        If _lastLanguage = _Language Or String.IsNullOrEmpty(_Language) Then
            Return currentValue
        End If

        Try
            ' If Load throws because the file is missing or not XML, LangSettings stays an empty
            ' document. The Catch below then handles this call, and SaveLangSetting builds a fresh
            ' root when it writes.
            If LangSettings Is Nothing Then
                LangSettings = New Xml.XmlDocument
                LangSettings.Load(System.IO.Path.Combine(My.Application.Info.DirectoryPath, "NordevelLangSettings.XML"))
            End If

            Dim rEl As Xml.XmlElement = CType(LangSettings("root"), Xml.XmlElement)
            Dim SF As Xml.XmlElement
            If rEl IsNot Nothing Then
                SF = CType(rEl(FormName), Xml.XmlElement)
            Else
                SF = Nothing
            End If

            If SF IsNot Nothing Then
                SF = CType(SF(Key), Xml.XmlElement)
            End If
            ''check whether default setting agrees with current Value
            If _lastLanguage = "Deutsch" Or String.IsNullOrEmpty(_lastLanguage) Then
                Dim GermanEl As Xml.XmlElement
                If SF IsNot Nothing Then
                    GermanEl = CType(SF("Deutsch"), Xml.XmlElement)
                Else
                    GermanEl = Nothing
                End If
                ' The stored Deutsch text is replaced whenever it differs from the caption passed
                ' in, keeping the tree in step with those captions.
                If GermanEl Is Nothing OrElse Not GermanEl.InnerText.Equals(currentValue) Then
                    SaveLangSetting(Key, currentValue, FormName, "Deutsch")
                End If
            End If
            If SF IsNot Nothing Then
                SF = CType(SF(_Language), Xml.XmlElement)
            End If
            If SF IsNot Nothing AndAlso SF.InnerText <> "" Then
                Return SF.InnerText
            End If
            Dim sLang As String

            Do
                ' InputBox returns an empty string on Cancel, so the loop repeats until some text
                ' is entered. That text is then stored for the current language and used at once.
                sLang = InputBox("Enter " & _Language & " Tranlastion for " & currentValue, FormName & "." & Key, currentValue)
            Loop Until sLang <> ""
            SaveLangSetting(Key, sLang, FormName)
            Return sLang
        Catch ex As Exception
            Dim sLang As String
            ' After any error the same prompt is shown, titled with the key only. The caption and
            ' the answer are stored as above, and an error from SaveLangSetting here reaches the
            ' caller.
            If Not String.IsNullOrEmpty(currentValue) Then
                Do
                    sLang = InputBox("Enter " & _Language & " Tranlastion for " & currentValue, Key, currentValue)
                Loop Until sLang <> ""
            Else
                sLang = ""
            End If
            If _lastLanguage = "Deutsch" Or String.IsNullOrEmpty(_lastLanguage) Then
                SaveLangSetting(Key, currentValue, FormName, _lastLanguage)
            End If
            SaveLangSetting(Key, sLang, FormName)
            Return sLang

        End Try

    End Function
    ''' <summary>
    ''' Writes Setting as the text of root, FormName, Key and strLanguage in LangSettings, creating
    ''' each missing element; the language defaults to the current one. With askOnoverwrite, an
    ''' existing non-empty text is replaced only after a yes from the overwrite dialog or an earlier
    ''' always-yes. Any failure is rethrown as ApplicationException with the cause as inner
    ''' exception.
    ''' </summary>
    Sub SaveLangSetting(ByVal Key As String, ByVal Setting As String, Optional ByVal FormName As String = "general", Optional ByVal strLanguage As String = "", Optional ByVal askOnoverwrite As Boolean = False)

        If String.IsNullOrEmpty(strLanguage) Then strLanguage = _Language
        Key = CreateXMLKey(Key)
        FormName = CreateXMLKey(FormName)
        ' Keys that reduce to nothing cannot be element names, so the call does nothing for them.
        If String.IsNullOrEmpty(Key) Or String.IsNullOrEmpty(FormName) Then Exit Sub

        Try
            Dim RootElement As Xml.XmlElement
            Dim SubElement As Xml.XmlElement
            Dim CurrElement As Xml.XmlElement
            Dim Decl As Xml.XmlDeclaration

            Try
                If LangSettings Is Nothing Then
                    LangSettings = New Xml.XmlDocument
                    LangSettings.Load(System.IO.Path.Combine(My.Application.Info.DirectoryPath, "NordevelLangSettings.XML"))
                End If

                RootElement = CType(LangSettings("root"), Xml.XmlElement)
                If RootElement Is Nothing Then
                    Throw New ApplicationException("RootElement is nothing")
                End If
            Catch exLoad As Exception
                ' Reached when the file did not load or has no root element: a declaration and an
                ' empty root are added so the tree can be built in memory.
                Decl = LangSettings.CreateXmlDeclaration("1.0", Nothing, "yes")
                LangSettings.InsertBefore(Decl, LangSettings.DocumentElement)
                RootElement = LangSettings.CreateElement("root")
                LangSettings.AppendChild(RootElement)
            End Try

            SubElement = CType(RootElement(FormName), Xml.XmlElement)
            ''create formNodeelement
            If SubElement Is Nothing Then
                SubElement = CType(LangSettings.CreateElement(FormName), Xml.XmlElement)
                RootElement.AppendChild(SubElement)
            End If
            ''create KeyNodeelement
            CurrElement = CType(SubElement(Key), Xml.XmlElement)
            If CurrElement Is Nothing Then
                CurrElement = CType(LangSettings.CreateElement(Key), Xml.XmlElement)
                SubElement.AppendChild(CurrElement)
                ' SubElement steps down to the key node so the language element is searched for
                ' and created under it.
                SubElement = CurrElement
            Else
                SubElement = CurrElement
            End If
            ''create LanguageNodeElement
            CurrElement = CType(SubElement(strLanguage), Xml.XmlElement)
            If CurrElement Is Nothing Then
                CurrElement = CType(LangSettings.CreateElement(strLanguage), Xml.XmlElement)
                SubElement.AppendChild(CurrElement)
                SubElement = CurrElement
            Else
                SubElement = CurrElement
            End If

            ''''test whether overwrite enabled 
            If askOnoverwrite AndAlso Not String.IsNullOrEmpty(SubElement.InnerText) Then
                ' An earlier alwaysyes or alwaysno answer skips the dialog. Cancel leaves the text
                ' unchanged and, since it is not an always answer, the next overwrite asks again.
                ' The dialog's own prompt also goes through GetLang.
                If LangYesNoAlw <> dlgYesNoAlways.enumYesNoAlways.alwaysno AndAlso LangYesNoAlw <> dlgYesNoAlways.enumYesNoAlways.alwaysyes Then
                    LangYesNoAlw = dlgYesNoAlways.Alert(String.Format(GetLang("overwrite", "Möchten sie den Wert <{0}> überschreiben?"), SubElement.InnerText))
                    If LangYesNoAlw = dlgYesNoAlways.enumYesNoAlways.Cancel Then
                        Exit Sub
                    End If
                End If
                If LangYesNoAlw = dlgYesNoAlways.enumYesNoAlways.alwaysyes OrElse LangYesNoAlw = dlgYesNoAlways.enumYesNoAlways.yes Then
                    SubElement.InnerText = Setting
                End If
            Else
                SubElement.InnerText = Setting
            End If
        Catch ex As Exception
            Throw New ApplicationException("modGlobal.SaveLangSetting Error!", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Translates a control and, recursively, its children and their menus. At SubLevel 0 the
    ''' form's own caption and context menu are handled and the set of done menus is reset. Below
    ''' that level f is a container, so nested controls are keyed under the container's name rather
    ''' than the form's.
    ''' </summary>
    Friend Sub InitLang(ByRef f As Control, Optional ByVal SubLevel As Integer = 0)
        Dim ctrl As Control
        Dim ctrlname As String = CreateXMLKey(f.Name)

        ' Nothing is done when the language has not changed, matching GetLang's own test.
        If _Language = _lastLanguage Then
            Exit Sub
        End If

        Dim cmnu As ContextMenuStrip
        Dim lTSTrip As ToolStrip
        Dim strCtrlName As String
        If SubLevel = 0 Then
            cl = New ObjectModel.Collection(Of ContextMenuStrip)

            ' The captions of these two forms are left as they are.
            If Not (TypeOf (f) Is frmMain) And Not (TypeOf (f) Is frmSymptome) Then
                f.Text = GetLang("Text", f.Text, f.Name)
            End If


            cmnu = f.ContextMenuStrip
            If cmnu IsNot Nothing Then
                cl.Add(cmnu)
                InitSubMenuItems(cmnu.Items, ctrlname)
            End If
        End If

        For Each ctrl In f.Controls

            strCtrlName = CreateXMLKey(ctrl.Name)

            If TypeOf (ctrl) Is TextBox Then
                Dim ltxt As TextBox
                ltxt = CType(ctrl, TextBox)
                ' Only read-only text boxes are translated; the text of editable ones is left
                ' alone.
                If ltxt.ReadOnly Then
                    ltxt.Text = GetLang(strCtrlName, ctrl.Text, ctrlname)
                End If
            ElseIf ctrlname = "frmAlert" AndAlso strCtrlName = "lbltxt" Then
                'Don't process this text bcause its handled when calling the function
            Else
                ctrl.Text = GetLang(strCtrlName, ctrl.Text, ctrlname)
            End If

            ' A ToolStrip whose first item is a menu item is treated as a menu bar. Otherwise each
            ' item is translated by name, except the item named sLBLImport. A ToolStrip's own
            ' context menu is not looked at.
            If TypeOf (ctrl) Is ToolStrip Then
                lTSTrip = CType(ctrl, ToolStrip)
                ''Irgendwie kommt ToolStrip wenn mindestens 2 Elemente angezeigt, ist also derzeit unsachgemäß!!!

                If lTSTrip.Items.Count > 0 Then
                    If TypeOf (lTSTrip.Items(0)) Is ToolStripMenuItem Then
                        InitSubMenuItems(lTSTrip.Items, ctrlname)
                    Else
                        Dim lItem As ToolStripItem
                        For Each lItem In lTSTrip.Items
                            strCtrlName = CreateXMLKey(lItem.Name)
                            If lItem.Name <> "sLBLImport" Then
                                lItem.Text = GetLang(strCtrlName, lItem.Text, ctrlname)
                            End If
                        Next
                    End If
                End If
            Else
                cmnu = ctrl.ContextMenuStrip
                If cmnu IsNot Nothing Then
                    ' The collection keeps a shared context menu from being translated twice. A
                    ' second pass would hand already translated text to GetLang and, while the
                    ' previous language is Deutsch, store it as the Deutsch text.
                    If Not cl.Contains(cmnu) Then
                        cl.Add(cmnu)

                        InitSubMenuItems(cmnu.Items, ctrlname)
                    End If
                End If
            End If
            ' Any control with children is walked in turn, with its own name as the section.
            If ctrl IsNot Nothing AndAlso ctrl.Controls IsNot Nothing AndAlso ctrl.Controls.Count > 0 Then
                InitLang(ctrl, SubLevel + 1)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Walks menu items depth first, translating each ToolStripMenuItem and its drop-down items
    ''' under the same section. Separators and other item types are skipped, and so are their
    ''' children.
    ''' </summary>
    Private Sub InitSubMenuItems(ByVal items As System.Windows.Forms.ToolStripItemCollection, ByVal strFormName As String)
        Dim root As Object
        Dim smi As System.Windows.Forms.ToolStripMenuItem
        Dim strName As String
        For Each root In items
            If TypeOf (root) Is System.Windows.Forms.ToolStripMenuItem Then
                smi = CType(root, System.Windows.Forms.ToolStripMenuItem)
                strName = CreateXMLKey(smi.Name)
                smi.Text = GetLang(strName, smi.Text, strFormName)
                InitSubMenuItems(smi.DropDownItems, strFormName)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Turns text into a string usable as an XML element name, one character at a time. Characters
    ''' outside the letter ranges become "_", and a digit survives only after a letter has been
    ''' seen, so a key never starts with a digit. Example: "1. Name" gives "___Name" and "Text2"
    ''' stays "Text2"; text that ends up all underscores, such as "123", gives an empty string.
    ''' </summary>
    Friend Function CreateXMLKey(ByVal s As String) As String
        Dim Index As Integer
        Dim ch As Char
        Dim StartedAlphabet As Boolean
        For Index = 1 To s.Length
            ch = CChar(Mid(s, Index, 1))
            ' The seven single codes are tested first so that the Is > 122 case does not catch
            ' them.
            Select Case Asc(ch)
                Case 196
                    Mid$(s, Index, 1) = "AE"
                    StartedAlphabet = True
                Case 214
                    Mid$(s, Index, 1) = "OE"
                    StartedAlphabet = True
                Case 220
                    Mid$(s, Index, 1) = "UE"
                    StartedAlphabet = True
                Case 223
                    Mid$(s, Index, 1) = "ss"
                    StartedAlphabet = True
                Case 228
                    Mid$(s, Index, 1) = "ae"
                    StartedAlphabet = True
                Case 246
                    Mid$(s, Index, 1) = "oe"
                    StartedAlphabet = True
                Case 252
                    Mid$(s, Index, 1) = "ue"
                    StartedAlphabet = True
                Case Is < 65
                    If ((Asc(ch) >= 48) And (Asc(ch) <= 57) And (Index > 1) And (StartedAlphabet = True)) Then

                        Continue For
                    End If
                    Mid$(s, Index, 1) = "_"
                Case Is > 122
                    Mid$(s, Index, 1) = "_"
                Case 91 To 96
                    Mid$(s, Index, 1) = "_"
                Case Else
                    StartedAlphabet = True
            End Select
        Next
        ' StrDup builds a run of underscores as long as s. A key made only of them carries no
        ' name, and the empty result tells callers to skip it.
        If s = StrDup(s.Length, "_") Then
            s = ""
        End If
        Return s
    End Function
    ''' <summary>
    ''' Finds the first space-separated word of the command line that starts with cmd, ignoring
    ''' case, and returns True with the rest of that word in ReturnValue. For cmd "-lang" and the
    ''' command line "-m -langEnglish" it gives "English". A quoted argument containing spaces is
    ''' split like any other text.
    ''' </summary>
    Friend Function ParseCommandLineArgs(ByVal cmd As String, Optional ByRef ReturnValue As String = "") As Boolean
        Dim Commands() As String
        Dim ReturnCmd As String = ""
        Dim cmdLine As String = Command()
        Dim found As Boolean
        Commands = cmdLine.Split(" "c)
        For Each com As String In Commands
            If com.ToLower.StartsWith(cmd.ToLower) Then
                ReturnCmd = com.Remove(0, cmd.Length)
                found = True
                Exit For
            End If
        Next
        ReturnValue = ReturnCmd
        Return found
    End Function
    ''' <summary>
    ''' A break is armed at every index divisible by 80, including 0. The next space at or after it
    ''' becomes vbCr and disarms it. Example: with spaces at indexes 4, 78 and 85, those at 4 and 85
    ''' are replaced. Mid$ is 1-based, hence ll + 1.
    ''' </summary>
    Friend Sub LineBreak(ByRef s As String)
        Dim ll As Integer
        Dim cc As Boolean
        For ll = 0 To s.Length - 1 Step 1
            If ll Mod 80 = 0 Then
                cc = True
            End If
            If cc AndAlso s.Substring(ll, 1) = " " Then
                Mid$(s, ll + 1, 1) = vbCr
                cc = False
            End If
        Next
    End Sub
    ''' <summary>
    ''' Enum for supported NodeTypes for clsDragNode class
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum NodeTypes
        undefined = 0
        folderDatabase = 1
        folderLeitsymptom = 2
        folderSymptom = 3
        Medikament = 4
        Symptom = 5
        Leitsymptom = 6
        KoerperTeil = 7
        Vergleichsmittel = 8
        ''' <summary>
        ''' These aliases share the numeric values of the members they name, so a stored value
        ''' cannot tell folderMeds, bereich and folderDatabase apart.
        ''' </summary>
        folderMeds = folderDatabase
        bereich = folderDatabase
        folderLeitsymptome = folderLeitsymptom
        LSFolder = folderLeitsymptom
        KTFolder = folderSymptom
        KT = KoerperTeil
        body = KoerperTeil
    End Enum

    ''' <summary>
    ''' The add and edit dialogs end by hiding themselves. Mono enables the windows a dialog
    ''' disabled only when it closes, so they are enabled here, as initTreeviewT does for its own.
    ''' </summary>
    Friend Sub EnableForms()
        For Each frm As Form In Application.OpenForms
            frm.Enabled = True
        Next
    End Sub

    ''' <summary>
    ''' The regex syntax file of the current language. Unlike the help file there is no dot before
    ''' the language name: "English" gives RegexSyntaxEnglish.xml. Deutsch, and a language without
    ''' a file of its own, use the base RegexSyntax.xml.
    ''' </summary>
    Friend Function RegexSyntaxFile() As String
        Dim sFile As String = System.IO.Path.Combine(My.Application.Info.DirectoryPath, "RegexSyntax" & If(_Language = "Deutsch", "", _Language) & ".xml")
        If System.IO.File.Exists(sFile) Then Return sFile
        Return System.IO.Path.Combine(My.Application.Info.DirectoryPath, "RegexSyntax.xml")
    End Function

    ''' <summary>
    ''' Replaces only the occurrences of search that stand as a whole word, bounded by the text's
    ''' ends or by a space, comma, period or semicolon, as the search windows' ChkFoundWholeWord
    ''' counts them. The replacement is taken as plain text.
    ''' </summary>
    Friend Function ReplaceWholeWord(ByVal text As String, ByVal search As String, ByVal replacement As String, ByVal matchCase As Boolean) As String
        ' The lookarounds check the neighbours without consuming them, so adjacent words sharing
        ' one separator both match. For example, "Kopf,kopf" with search "kopf", replacement
        ' "Hals" and matchCase False gives "Hals,Hals". The evaluator returns the replacement
        ' unchanged, so "$" in it is not read as a group reference.
        Return System.Text.RegularExpressions.Regex.Replace(text, "(?<=^|[ ,.;])" & System.Text.RegularExpressions.Regex.Escape(search) & "(?=$|[ ,.;])", Function(m As System.Text.RegularExpressions.Match) replacement, If(matchCase, System.Text.RegularExpressions.RegexOptions.None, System.Text.RegularExpressions.RegexOptions.IgnoreCase))
    End Function

    ''' <summary>
    ''' UIntPtr.Size is 8 in a 64-bit process and 4 in a 32-bit one, so this reports the process,
    ''' not the operating system; unknown is never returned.
    ''' </summary>
    Public Function GetPlatformType() As PlatFormTypes


        Dim x, pt As Integer
        x = UIntPtr.Size
        If x = 8 Then
            pt = PlatFormTypes.x64
        Else
            pt = PlatFormTypes.x86
        End If
        Return CType(pt, PlatFormTypes)


    End Function
End Module
