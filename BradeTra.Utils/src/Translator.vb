' Localizes a Windows Forms user interface by turning a control, form or menu into a tree of
' ObjectTranslator nodes, each holding PropertyTranslator adapters that read or write one string
' property under a short key. A node's GetResourcePath supplies a dotted prefix, so a full key
' looks like "frmMain.pnl.btnOk.text". Translate runs in one of two modes chosen once by the
' TranslatorFactory singleton from the first command-line argument. With LOCALE it appends every
' current value to locales.txt as data/value entries. Otherwise it looks each key up through two
' INI sources that loadMapper must load first, and until then every lookup gives back its default.
' getTranslator picks the node and adapter types from the object's runtime type, and the control
' and menu nodes build their whole subtree while being constructed.
Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Resources

Public Module Translator
    Public localeManager As ResourceManager
    ''' <summary>
    ''' Shared table filled by ReloadHash and the Load helpers; it stays Nothing until ReloadHash
    ''' runs, and Hashtable.Add throws when a file repeats a key.
    ''' </summary>
    Public hashValues As Hashtable = Nothing
    ''' <summary>
    ''' Returns DefaultValue when nothing is loaded or the key has no mapping, but a mapped name
    ''' missing from the INI replaces the default with whatever the INI lookup yields.
    ''' </summary>
    Public Function GetExternalString(ByVal Name As String, Optional ByVal DefaultValue As String = "") As String
        Return TranslatorFactory.getInstance.GetINITranslation(Name, DefaultValue)

    End Function

    ''' <summary>
    ''' Lazily created singleton that owns the run mode and the two INI sources behind every lookup.
    ''' </summary>
    Public Class TranslatorFactory

        Shared Instance As TranslatorFactory = Nothing
        ''' <summary>
        ''' Set only by the constructor, so the mode cannot change after the first getInstance call.
        ''' </summary>
        Private _serializeToFile As Boolean = False
        Private _resourceManager As ResourceManager
        ''' <summary>
        ''' Maps a full resource key such as "frmMain.btnOk.text" to a property name used in
        ''' _TranslatorINIFile.
        ''' </summary>
        Private _translatorMapper As Nini.Config.IniConfigSource
        Private _TranslatorINIFile As Nini.Config.IniConfigSource

        ''' <summary>
        ''' args(0) is the program path, so args(1) is the first user argument, compared
        ''' case-insensitively; "app.exe trans" gives "TRANS" and fills hashValues, while any other
        ''' argument leaves both modes off.
        ''' </summary>
        Private Sub New()

            Dim args As String() = Environment.GetCommandLineArgs()

            If (args.Length > 1) AndAlso (args(1).ToUpper = "LOCALE") Then
                _serializeToFile = True
            ElseIf (args.Length > 1) AndAlso (args(1).ToUpper = "TRANS") Then
                ReloadHash()
            End If


        End Sub

        ''' <summary>
        ''' Both names are manifest resource names inside resourceAssembly; the mapper resource is
        ''' required, while a missing INI resource leaves _TranslatorINIFile as it was. Calling
        ''' again replaces the mapper.
        ''' </summary>
        Public Sub loadMapper(ByVal filename As String, ByVal resourceAssembly As Assembly, ByVal iniFile As String)

            Dim str As Stream = resourceAssembly.GetManifestResourceStream(filename)

            _translatorMapper = New Nini.Config.IniConfigSource
            _translatorMapper.Load(str)
            str.Close()

            str = resourceAssembly.GetManifestResourceStream(iniFile)
            If (Not (str Is Nothing)) Then
                _TranslatorINIFile = New Nini.Config.IniConfigSource()
                _TranslatorINIFile.Load(str)
                str.Close()
            End If


        End Sub


        ''' <summary>
        ''' Two-step lookup: the mapper turns the key into a property name, and that name is read
        ''' from the INI. If the mapper's first section has frmMain.btnOk.text=OkCaption and the
        ''' INI's first section has OkCaption=Save#changes, the result is "Save", a carriage return,
        ''' then "changes".
        ''' </summary>
        Public Function GetINITranslation(ByVal name As String, ByVal deflt As String) As String

            Dim result As String = deflt

            If (Not _TranslatorINIFile Is Nothing) AndAlso (Not _translatorMapper Is Nothing) Then

                ' Only the first section of the mapper is consulted; any further sections are
                ' ignored.
                Dim propname As String = _translatorMapper.Configs(0).Get(name)

                ' The INI lookup runs only when the mapper knows the key and the INI has at least
                ' one section; otherwise deflt survives.
                If (Not propname Is Nothing) And (_TranslatorINIFile.Configs.Count > 0) Then
                    result = _TranslatorINIFile.Configs(0).Get(propname)

                    If Not (result Is Nothing) Then
                        ' INI values sit on one line, so '#' marks where a carriage return belongs
                        ' in the displayed text.
                        result = result.Replace("#", vbCr)
                    End If
                End If
            End If

            Return result
        End Function

        ''' <summary>
        ''' Replaces any earlier table before loading, so keys from a previous load do not cause
        ''' duplicate-key failures.
        ''' </summary>
        Public Sub ReloadHash()
            hashValues = New Hashtable()

            LoadFromXML("russian.xml")

        End Sub

        Private Sub SaveToINI(ByVal filename As String)
            ' Opens without append, so the file is overwritten; lines come out in Hashtable
            ' enumeration order, not load order.
            Dim str As New IO.StreamWriter(Application.StartupPath & "\" & filename)
            For Each key As String In hashValues.Keys

                Dim val As String = hashValues(key)
                str.WriteLine(key & "=" & val)

            Next
            str.Close()
        End Sub

        Private Sub SaveToXml(ByVal filename As String)
            ' Writes one data element per entry with the same overwrite behaviour; only ampersands
            ' in values are escaped, and keys are written unchanged.
            Dim str As New IO.StreamWriter(Application.StartupPath & "\" & filename)
            For Each key As String In hashValues.Keys

                Dim val As String = hashValues(key)
                str.WriteLine("<data name=""" & key & """" & ">")
                str.WriteLine("<value>" & val.Replace("&", "&amp;") & "</value>")
                str.WriteLine("</data>")
            Next
            str.Close()
        End Sub

        ''' <summary>
        ''' Each line is split on "=": the key is the text before the first "=", the value is only
        ''' the text between the first and second, so "a=b=c" gives key "a" and value "b". A line
        ''' without "=" gets an empty value.
        ''' </summary>
        Private Sub LoadFromINI(ByVal filename As String)

            Dim str As New IO.StreamReader(Application.StartupPath & "\" & filename)
            Dim line As String = str.ReadLine

            ' ReadLine returns Nothing at end of file, and an empty line also equals vbNullString
            ' in VB string comparison, so reading stops at the first blank line as well.
            Do While Not (line = vbNullString)
                Dim key As String = line.Split("=")(0)
                Dim val As String = ""

                If (line.Split("=").Length > 1) Then
                    val = line.Split("=")(1)
                End If
                hashValues.Add(key, val)

                line = str.ReadLine
            Loop

            str.Close()
            str = Nothing
        End Sub


        Private Sub LoadFromXML(ByVal Filename As String)

            Dim DOC As New Xml.XmlDocument
            ' With no resolver, loading does not fetch external DTDs or entities.
            DOC.XmlResolver = Nothing
            DOC.Load(Application.StartupPath & "\" & Filename)

            ' ChildNodes(0) is the document's first node, so the root element must come first;
            ' each of its children needs a name attribute, and the text of its first child node
            ' becomes the value.
            For Each nod As Xml.XmlNode In DOC.ChildNodes(0).ChildNodes
                Dim name As String = nod.Attributes("name").Value
                Dim val As String = nod.ChildNodes(0).InnerText

                hashValues.Add(name, val)
            Next

        End Sub

        Public ReadOnly Property SerializeToFile() As Boolean
            Get
                Return _serializeToFile
            End Get
        End Property

        Public Property ResourceManager() As ResourceManager
            Get
                Return _resourceManager
            End Get
            Set(ByVal value As ResourceManager)
                _resourceManager = value
            End Set
        End Property


        ''' <summary>
        ''' The lock on the type object makes racing threads create only one instance; reading
        ''' Instance after the lock is fine because it is never reassigned once set.
        ''' </summary>
        Public Shared Function getInstance() As TranslatorFactory
            SyncLock (GetType(TranslatorFactory))
                If (Instance Is Nothing) Then
                    Instance = New TranslatorFactory()
                End If
            End SyncLock

            Return Instance
        End Function

        ''' <summary>
        ''' Order matters: the Infragistics controls and frmBaseForm are also Controls, so they must
        ''' be tested before the general Control branch or they would get a plain ControlTranslator.
        ''' source reaches only the menu and toolbar translators, which use it as the owning control
        ''' or form.
        ''' </summary>
        Public Function getTranslator(ByVal c As Object, Optional ByVal source As Object = Nothing) As ObjectTranslator

            Dim tr As ObjectTranslator = Nothing

            If GetType(ContextMenu).IsInstanceOfType(c) Then
                tr = New ContextMenuTranslator(c, source)
            ElseIf GetType(MenuItem).IsInstanceOfType(c) Then
                tr = New MenuItemTranslator(c, source)
                ' The menu item's own caption is keyed "menuitem" under the path built by
                ' MenuItemTranslator.
                tr.addTranslator(New MenuItemPropertyTranslator(c))
            ElseIf GetType(Infragistics.Win.UltraWinGrid.UltraGrid).IsInstanceOfType(c) Then
                tr = New UltraGridTranslator(c)
            ElseIf GetType(Infragistics.Win.UltraWinEditors.UltraOptionSet).IsInstanceOfType(c) Then
                tr = New UltraOptionSetTranslator(c)
            ElseIf GetType(Infragistics.Win.UltraWinToolbars.UltraToolbarsManager).IsInstanceOfType(c) Then
                tr = New UltraToolbarTranslator(c, source)
            ElseIf GetType(Infragistics.Win.UltraWinTabControl.UltraTabControl).IsInstanceOfType(c) Then
                tr = New UltraTabControlTranslator(c)
            ElseIf GetType(frmBaseForm).IsInstanceOfType(c) Then
                ' The form decides its own node type, and the caption is then added under key
                ' "text".
                tr = CType(c, frmBaseForm).GetTranslator(c)
                tr.addTranslator(New TextPropertyTranslator(c))
            ElseIf GetType(Control).IsInstanceOfType(c) Then

                tr = New ControlTranslator(c)

                ' Panels, toolbar dock areas and ucBaseControl instances get no "text" entry;
                ' their children are still walked by ControlTranslator.
                If Not ((GetType(System.Windows.Forms.Panel).IsInstanceOfType(c)) Or _
                        (GetType(Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea)).IsInstanceOfType(c) Or _
                        ((GetType(ucBaseControl)).IsInstanceOfType(c))) Then
                    tr.addTranslator(New TextPropertyTranslator(c))
                End If
                ' The tooltip adapters look up the tooltip manager in their constructors, so every
                ' control reaching this line must already sit under a frmBaseForm.
                If Not ((GetType(System.Windows.Forms.Panel).IsInstanceOfType(c)) Or (GetType(Infragistics.Win.Misc.UltraGroupBox).IsInstanceOfType(c)) Or (GetType(Infragistics.Win.Misc.UltraLabel)).IsInstanceOfType(c) Or (GetType(Splitter)).IsInstanceOfType(c) Or (GetType(Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea)).IsInstanceOfType(c) Or ((GetType(ucBaseControl)).IsInstanceOfType(c))) Then
                    tr.addTranslator(New TooltipTextPropertyTranslator(c))
                    tr.addTranslator(New TooltipTitlePropertyTranslator(c))
                End If
            Else
                ' Any other object gets a node with no adapters and no children, so translating it
                ' loads nothing and serializes an empty string.
                tr = New ObjectTranslator(c)
            End If

            Return tr
        End Function

        ''' <summary>
        ''' Climbs Parent links until a frmBaseForm is found; a form passed in returns its own
        ''' manager at once.
        ''' </summary>
        Public Shared Function getTooltipManager(ByVal ctrl As Control) As Infragistics.Win.UltraWinToolTip.UltraToolTipManager
            While Not (GetType(frmBaseForm).IsInstanceOfType(ctrl))
                ctrl = ctrl.Parent
            End While

            Return CType(ctrl, frmBaseForm).UltraToolTipManager1
        End Function


        ''' <summary>
        ''' An empty default means a missing translation comes back as "", which LoadValues treats
        ''' as "leave the text unchanged".
        ''' </summary>
        Public Function getResourceString(ByVal resourceName As String) As String
            Return getInstance.GetINITranslation(resourceName, "")
        End Function

    End Class

    ''' <summary>
    ''' One node of the translation tree: the wrapped object, an optional owner used for paths, the
    ''' property adapters, and child nodes. _subcomponents stays Nothing here and is filled only by
    ''' subclasses.
    ''' </summary>
    Public Class ObjectTranslator

        Protected _object As Object
        Protected _sourceObject As Object
        Private _propertyTranslators As ArrayList
        Protected _subcomponents As ArrayList

        Public Sub New(ByVal c As Object, Optional ByVal sourceObject As Object = Nothing)
            _object = c
            _sourceObject = sourceObject
            _propertyTranslators = New ArrayList
        End Sub

        Public Sub addTranslator(ByVal t As PropertyTranslator)
            _propertyTranslators.Add(t)
        End Sub

        ''' <summary>
        ''' Nodes that do not override this put their keys under "root", so a toolbar tool keyed
        ''' "Save" ends up as "root.tool_Save".
        ''' </summary>
        Public Overridable Function GetResourcePath() As String
            Return ("root")
        End Function

        ''' <summary>
        ''' Builds one entry with the full key; the value is not escaped. Path "frmMain.btnOk", name
        ''' "text" and value "OK" give data name "frmMain.btnOk.text" wrapping value OK, with each
        ''' of the three lines ended by a carriage return.
        ''' </summary>
        Protected Overridable Function getSerializedText(ByVal name As String, Optional ByVal Value As String = "") As String
            Dim result As String
            Dim localName As String

            result = ""
            localName = GetResourcePath()

            If localName <> "" Then
                name = localName & "." & name
            End If

            result &= "<data name=" & """" & name & """" & ">" & vbCr
            result &= "<value>" & Value & "</value>" & vbCr
            result &= "</data>" & vbCr

            Return (result)
        End Function

        ''' <summary>
        ''' Pre-order walk: the node's own properties first, then each child's whole subtree. result
        ''' starts as Nothing, which VB concatenation treats as an empty string.
        ''' </summary>
        Protected Overridable Function getSerialized() As String

            Dim result As String
            Dim translator As PropertyTranslator
            Dim resourceName As String
            Dim value As String

            For Each translator In _propertyTranslators
                resourceName = translator.getResourceName
                value = translator.getValue
                result &= getSerializedText(resourceName, value)
            Next


            If (Not _subcomponents Is Nothing) Then
                For Each c As ObjectTranslator In _subcomponents
                    result &= c.getSerialized()
                Next
            End If

            Return result
        End Function

        ''' <summary>
        ''' Opens in append mode, so every Translate call in LOCALE mode adds its subtree to
        ''' whatever earlier calls or runs already wrote.
        ''' </summary>
        Public Sub SerializeToFile()

            Dim filename As String = Application.StartupPath & "\locales.txt"
            Dim str As New IO.StreamWriter(filename, True)
            str.Write(getSerialized)
            str.Flush()
            str.Close()
        End Sub

        ''' <summary>
        ''' Builds each full key exactly as getSerializedText does, so a dumped file's names match
        ''' the keys looked up here.
        ''' </summary>
        Public Overridable Sub LoadValues()
            Dim localName As String = GetResourcePath()
            Dim translator As PropertyTranslator
            Dim resourceName As String
            Dim value As String

            For Each translator In _propertyTranslators

                resourceName = translator.getResourceName

                If (localName <> "") Then
                    resourceName = localName & "." & resourceName
                End If

                value = TranslatorFactory.getInstance.getResourceString(resourceName)
                ' Nothing also equals "" in VB string comparison, so a missing or empty
                ' translation leaves the current text untouched.
                If value <> "" Then
                    translator.SetValue(value)
                End If


            Next

            ' Children are translated after the node's own properties, and a ucBaseControl runs
            ' TranslateInternals only after its whole subtree is done.
            If (Not _subcomponents Is Nothing) Then
                For Each c As ObjectTranslator In _subcomponents
                    c.LoadValues()
                Next
            End If

            If (GetType(ucBaseControl).IsInstanceOfType(_object)) Then
                CType(_object, ucBaseControl).TranslateInternals()
            End If
        End Sub


        ''' <summary>
        ''' The first call to getInstance reads the command line, so the mode is fixed from then on.
        ''' </summary>
        Public Sub Translate()

            If (TranslatorFactory.getInstance.SerializeToFile) Then
                SerializeToFile()

            Else
                LoadValues()
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Node for a Control: the constructor walks child controls right away, so creating one for a
    ''' form builds the whole tree beneath it.
    ''' </summary>
    Public Class ControlTranslator
        Inherits ObjectTranslator

        Public Sub New(ByVal c As Object, Optional ByVal sourceObject As Object = Nothing)
            MyBase.New(c, sourceObject)
            ' Runs the overridable LoadSubComponents before any subclass constructor body, so
            ' fields that subclass sets in its constructor are still Nothing during this call.
            LoadSubComponents()

        End Sub

        Public Overridable Sub LoadSubComponents()
            Dim c As Control
            Dim c1 As ControlTranslator
            _subcomponents = New ArrayList

            ' Menus are not Controls, so for them this base version leaves an empty list; the
            ' inner controls of up-down boxes are deliberately not walked.
            If (GetType(Control).IsInstanceOfType(_object)) And Not (GetType(UpDownBase).IsInstanceOfType(_object)) Then

                For Each c In CType(_object, Control).Controls
                    c1 = TranslatorFactory.getInstance.getTranslator(c)
                    _subcomponents.Add(c1)
                Next

                If Not (CType(_object, Control).ContextMenu Is Nothing) Then

                    ' The owning control is passed as source so the context menu's keys are rooted
                    ' at this control's path.
                    _subcomponents.Add(TranslatorFactory.getInstance.getTranslator(CType(_object, Control).ContextMenu, _object))
                End If
            End If

        End Sub

        ''' <summary>
        ''' Joins the names from the topmost parent down to the control. A button "btnOk" in panel
        ''' "pnl" on form "frmMain" gives "frmMain.pnl.btnOk". The source object's chain is used
        ''' when the wrapped object is not a Control, and "no_control" when neither is.
        ''' </summary>
        Public Overrides Function GetResourcePath() As String
            Dim result As String = "no_control"
            Dim ctrl1 As Control = Nothing

            If (GetType(Control).IsInstanceOfType(_object)) Then
                ctrl1 = CType(_object, Control)
            ElseIf (GetType(Control).IsInstanceOfType(_sourceObject)) Then
                ctrl1 = CType(_sourceObject, Control)
            End If

            If Not (ctrl1 Is Nothing) Then
                result = ""
                Dim currentCtrl As Control = ctrl1
                While (Not (currentCtrl.Parent Is Nothing))
                    result = currentCtrl.Parent.Name & "." & result
                    currentCtrl = currentCtrl.Parent
                End While

                result &= ctrl1.Name

            End If

            Return result
        End Function
    End Class

    ''' <summary>
    ''' Form node that, after the child controls, also adds the form's non-visual components as
    ''' children, with the form as their source.
    ''' </summary>
    Public Class BaseFormTranslator
        Inherits ControlTranslator

        Private _form As frmBaseForm

        Public Sub New(ByVal c As Object)
            MyBase.New(c)
            ' _form is set only after the base constructor has built the child control list, so
            ' AddAdditionalComponents appends to that list rather than replacing it.
            _form = c
            AddAdditionalComponents()
        End Sub

        Public Overridable Sub AddAdditionalComponents()
            For Each c As Component In _form.GetComponents
                AddSubComponent(c)
            Next c
        End Sub


        Public Sub AddSubComponent(ByVal c As Object)
            _subcomponents.Add(TranslatorFactory.getInstance.getTranslator(c, _form))
        End Sub
    End Class

    ''' <summary>
    ''' Translates every tool's caption and tooltip text. There is no GetResourcePath override, so
    ''' keys fall under "root", e.g. "root.tool_Save.tooltip-text".
    ''' </summary>
    Public Class UltraToolbarTranslator
        Inherits ObjectTranslator

        Public Sub New(ByVal c As Object, ByVal source As Object)
            MyBase.New(c, source)
            Dim tlb As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
            Dim tool As Infragistics.Win.UltraWinToolbars.ToolBase

            tlb = CType(_object, Infragistics.Win.UltraWinToolbars.UltraToolbarsManager)
            Dim en As Infragistics.Win.UltraWinToolbars.ToolEnumerator = tlb.Tools.GetEnumerator()

            While (en.MoveNext())
                tool = en.Current
                Me.addTranslator(New UltraToolPropertyTranslator(tool))
                Me.addTranslator(New TooltipTextToolPropertyTranslator(tool))
            End While

        End Sub
    End Class

    ''' <summary>
    ''' Option set whose items become property adapters on this node instead of child nodes; the
    ''' override runs from the base constructor, and its child controls are not walked.
    ''' </summary>
    Public Class UltraOptionSetTranslator
        Inherits ControlTranslator

        Public Sub New(ByVal c As System.ComponentModel.Component)
            MyBase.New(c)
        End Sub

        Public Overrides Sub LoadSubComponents()
            Dim i As Integer
            _subcomponents = New ArrayList
            ' Items are keyed by position, so "item_0" is the first option; reordering the items
            ' changes which translation each one receives.
            For i = 0 To CType(_object, Infragistics.Win.UltraWinEditors.UltraOptionSet).Items.Count - 1
                Dim o As Infragistics.Win.ValueListItem = CType(_object, Infragistics.Win.UltraWinEditors.UltraOptionSet).Items(i)
                Me.addTranslator(New ValueListItemDisplayTextPropertyTranslator(o, i))
            Next
        End Sub


    End Class

    Public Class MenuItemTranslator
        Inherits ControlTranslator

        Protected _SourceControl As Control

        Public Sub New(ByVal c As System.ComponentModel.Component, Optional ByVal SourceControl As Control = Nothing)
            MyBase.New(c)
            _SourceControl = SourceControl
            ' Runs again because the call from the base constructor saw _SourceControl as Nothing;
            ' the new list replaces the one built then.
            Me.LoadSubComponents()
        End Sub

        ''' <summary>
        ''' Chains "menuitem_&lt;index&gt;" up through parent MenuItems, then prefixes the owner's
        ''' control path and "contextmenu". The second sub-item of the first item of a context menu
        ''' on btnOk in frmMain gives "frmMain.btnOk.contextmenu.menuitem_0.menuitem_1". Without a
        ''' source the path holds only the menu indices.
        ''' </summary>
        Public Overrides Function GetResourcePath() As String
            Dim res As String
            Dim item As MenuItem = CType(_object, MenuItem)
            res = "menuitem_" & item.Index

            ' Stops at the first parent that is not a MenuItem, such as the ContextMenu itself, so
            ' the menu's own "ctxmenu" path never appears in item keys.
            While ((Not item.Parent Is Nothing)) AndAlso GetType(MenuItem).IsInstanceOfType(item.Parent)
                item = item.Parent()
                res = "menuitem_" & item.Index & "." & res
            End While

            If Not (_SourceControl Is Nothing) Then
                res = _SourceControl.Name & ".contextmenu." & res
                Dim c As Control = _SourceControl
                While (Not (c.Parent Is Nothing))
                    c = c.Parent
                    res = c.Name & "." & res
                End While
            End If
            Return res
        End Function

        Public Overrides Sub LoadSubComponents()
            Dim c1 As MenuItem
            Dim c2 As MenuItemTranslator
            _subcomponents = New ArrayList

            For Each c1 In CType(_object, MenuItem).MenuItems
                ' The owner control is passed down so nested items build the same control prefix
                ' as their parent.
                c2 = TranslatorFactory.getInstance.getTranslator(c1, _SourceControl)
                _subcomponents.Add(c2)
            Next
        End Sub

    End Class

    ''' <summary>
    ''' Context menu node without property adapters; its items are the children that get translated.
    ''' </summary>
    Public Class ContextMenuTranslator
        Inherits ControlTranslator

        Protected _SourceControl As Control

        Public Sub New(ByVal c As System.ComponentModel.Component, Optional ByVal SourceControl As Control = Nothing)
            MyBase.New(c)
            _SourceControl = SourceControl
            Me.LoadSubComponents()
        End Sub

        Public Overrides Sub LoadSubComponents()
            Dim c1 As MenuItem
            Dim c2 As MenuItemTranslator
            _subcomponents = New ArrayList

            For Each c1 In CType(_object, ContextMenu).MenuItems
                c2 = TranslatorFactory.getInstance.getTranslator(c1, _SourceControl)
                _subcomponents.Add(c2)
            Next

        End Sub

        ''' <summary>
        ''' Gives "ctxmenu" under the owner's control path, e.g. "frmMain.btnOk.ctxmenu".
        ''' </summary>
        Public Overrides Function GetResourcePath() As String
            Dim res As String
            res = "ctxmenu"
            If Not (_SourceControl Is Nothing) Then
                res = _SourceControl.Name & "." & res

                Dim c As Control = _SourceControl
                While (Not (c.Parent Is Nothing))
                    c = c.Parent
                    res = c.Name & "." & res
                End While
            End If
            Return res

        End Function
    End Class

    Public Class UltraGridTranslator
        Inherits ControlTranslator

        Public Sub New(ByVal c As System.ComponentModel.Component)
            MyBase.New(c)
        End Sub

        ''' <summary>
        ''' Walks child controls through the base version, then adds the grid's own strings as
        ''' adapters on this node.
        ''' </summary>
        Overrides Sub LoadSubComponents()
            MyBase.LoadSubComponents()

            Dim grid As Infragistics.Win.UltraWinGrid.UltraGrid
            Dim col As Infragistics.Win.UltraWinGrid.UltraGridColumn

            grid = CType(_object, Infragistics.Win.UltraWinGrid.UltraGrid)

            ' Only the first band's columns are covered, so headers of child bands keep their
            ' designer text.
            Dim enumerator As Infragistics.Win.UltraWinGrid.ColumnEnumerator = grid.DisplayLayout.Bands(0).Columns.GetEnumerator()

            While (enumerator.MoveNext)
                col = enumerator.Current

                Me.addTranslator(New UltraColumnPropertyTranslator(col))

            End While

            ' The add-row prompt and the group-by prompt are stored under "addrow" and
            ' "groupprompt" beneath the grid's path.
            Me.addTranslator(New UltraGridAddRowPropertyTranslator(grid))
            Me.addTranslator(New UltraGridGroupPromptPropertyTranslator(grid))

        End Sub
    End Class

    Public Class UltraTabControlTranslator
        Inherits ControlTranslator

        Public Sub New(ByVal c As System.ComponentModel.Component)
            MyBase.New(c)
        End Sub

        ''' <summary>
        ''' Child controls, including the tab pages, are walked by the base version; each tab's
        ''' caption is then keyed "tab_&lt;Key&gt;".
        ''' </summary>
        Overrides Sub LoadSubComponents()
            MyBase.LoadSubComponents()

            Dim tabctrl As Infragistics.Win.UltraWinTabControl.UltraTabControl
            Dim tab As Infragistics.Win.UltraWinTabControl.UltraTab


            tabctrl = CType(_object, Infragistics.Win.UltraWinTabControl.UltraTabControl)

            Dim enumerator As Infragistics.Win.UltraWinTabControl.UltraTabsCollection.TabEnumerator = tabctrl.Tabs.GetEnumerator()

            While (enumerator.MoveNext)
                tab = enumerator.Current

                Me.addTranslator(New UltraTabPropertyTranslator(tab))

            End While
        End Sub
    End Class

    ''' <summary>
    ''' Adapter for Control.Text under key "text"; for a form this is its caption.
    ''' </summary>
    Public Class TextPropertyTranslator
        Implements PropertyTranslator

        Protected _Control As Control

        Public Sub New(ByVal ctrl As Control)
            _Control = ctrl
        End Sub

        Public Function getValue() As String Implements PropertyTranslator.getValue
            Return (_Control.Text)
        End Function

        Public Sub SetValue(ByVal Value As String) Implements PropertyTranslator.SetValue
            _Control.Text = Value
        End Sub

        Public Function getResourceName() As String Implements PropertyTranslator.getResourceName
            Return ("text")
        End Function
    End Class

    ''' <summary>
    ''' The tooltip manager is looked up once, at construction, from the nearest frmBaseForm
    ''' ancestor.
    ''' </summary>
    Public Class TooltipTitlePropertyTranslator
        Implements PropertyTranslator

        Protected _control As Control
        Protected utManager As Infragistics.Win.UltraWinToolTip.UltraToolTipManager

        Public Sub New(ByVal ctrl As Control)
            _control = ctrl
            utManager = TranslatorFactory.getTooltipManager(_control)
        End Sub

        Public Function getResourceName() As String Implements PropertyTranslator.getResourceName
            Return ("tooltip-title")
        End Function

        Public Function getValue() As String Implements PropertyTranslator.getValue
            Return utManager.GetUltraToolTip(_control).ToolTipTitle
        End Function

        Public Sub SetValue(ByVal Value As String) Implements PropertyTranslator.SetValue
            utManager.GetUltraToolTip(_control).ToolTipTitle = Value
        End Sub

    End Class

    ''' <summary>
    ''' Key nests under the tool's caption key, e.g. "tool_Save.tooltip-text" next to "tool_Save".
    ''' </summary>
    Public Class TooltipTextToolPropertyTranslator
        Implements PropertyTranslator

        Protected _tool As Infragistics.Win.UltraWinToolbars.ToolBase

        Public Sub New(ByVal tool As Infragistics.Win.UltraWinToolbars.ToolBase)
            _tool = tool
        End Sub

        Public Function getResourceName() As String Implements PropertyTranslator.getResourceName
            Return ("tool_" + _tool.Key + ".tooltip-text")
        End Function

        Public Function getValue() As String Implements PropertyTranslator.getValue
            Return (_tool.SharedProps.ToolTipText)
        End Function

        Public Sub SetValue(ByVal Value As String) Implements PropertyTranslator.SetValue
            _tool.SharedProps.ToolTipText = Value
        End Sub
    End Class

    ''' <summary>
    ''' Same manager lookup as the title adapter; both share the control's path and differ only by
    ''' key.
    ''' </summary>
    Public Class TooltipTextPropertyTranslator
        Implements PropertyTranslator

        Protected _control As Control
        Protected utManager As Infragistics.Win.UltraWinToolTip.UltraToolTipManager

        Public Sub New(ByVal ctrl As Control)
            _control = ctrl
            utManager = TranslatorFactory.getTooltipManager(_control)
        End Sub

        Public Function getResourceName() As String Implements PropertyTranslator.getResourceName
            Return ("tooltip-text")
        End Function

        Public Function getValue() As String Implements PropertyTranslator.getValue
            Return utManager.GetUltraToolTip(_control).ToolTipText
        End Function

        Public Sub SetValue(ByVal Value As String) Implements PropertyTranslator.SetValue
            utManager.GetUltraToolTip(_control).ToolTipText = Value
        End Sub

    End Class

    Public Class TooltipTextCellPropertyTranslator
        Implements PropertyTranslator

        Protected _cell As Infragistics.Win.UltraWinGrid.UltraGridCell
        Protected utManager As Infragistics.Win.UltraWinToolTip.UltraToolTipManager

        Public Sub New(ByVal cell As Infragistics.Win.UltraWinGrid.UltraGridCell)
            _cell = cell
        End Sub

        Public Function getResourceName() As String Implements PropertyTranslator.getResourceName
            Return ("tooltip-text")
        End Function

        Public Function getValue() As String Implements PropertyTranslator.getValue
            Dim tooltip As String
            Return tooltip
        End Function

        Public Sub SetValue(ByVal Value As String) Implements PropertyTranslator.SetValue

        End Sub

    End Class

    ''' <summary>
    ''' Adapter for the menu item caption; the full key is the item path plus ".menuitem".
    ''' </summary>
    Public Class MenuItemPropertyTranslator
        Implements PropertyTranslator

        Protected _item As MenuItem
        Public Sub New(ByVal item As MenuItem)
            _item = item
        End Sub

        Public Function getResourceName() As String Implements PropertyTranslator.getResourceName
            Return ("menuitem")
        End Function

        Public Function getValue() As String Implements PropertyTranslator.getValue
            Return (_item.Text)
        End Function

        Public Sub SetValue(ByVal Value As String) Implements PropertyTranslator.SetValue
            _item.Text = Value
        End Sub
    End Class

    ''' <summary>
    ''' Keyed by the column's Key, not its position, so columns can be reordered without changing
    ''' their keys.
    ''' </summary>
    Public Class UltraColumnPropertyTranslator
        Implements PropertyTranslator

        Private _column As Infragistics.Win.UltraWinGrid.UltraGridColumn

        Public Sub New(ByVal column As Infragistics.Win.UltraWinGrid.UltraGridColumn)
            _column = column
        End Sub

        Public Function getResourceName() As String Implements PropertyTranslator.getResourceName
            Return ("column_" & (_column.Key()))
        End Function

        Public Function getValue() As String Implements PropertyTranslator.getValue
            Return _column.Header.Caption
        End Function

        Public Sub SetValue(ByVal Value As String) Implements PropertyTranslator.SetValue
            _column.Header.Caption = Value
        End Sub
    End Class

    Public Class UltraGridAddRowPropertyTranslator
        Implements PropertyTranslator

        Private _grid As Infragistics.Win.UltraWinGrid.UltraGrid

        Public Sub New(ByVal Grid As Infragistics.Win.UltraWinGrid.UltraGrid)
            _grid = Grid
        End Sub

        Public Function getResourceName() As String Implements PropertyTranslator.getResourceName
            Return ("addrow")
        End Function

        Public Function getValue() As String Implements PropertyTranslator.getValue
            Return _grid.DisplayLayout.Override.TemplateAddRowPrompt
        End Function

        Public Sub SetValue(ByVal Value As String) Implements PropertyTranslator.SetValue
            _grid.DisplayLayout.Override.TemplateAddRowPrompt = Value

        End Sub
    End Class

    Public Class UltraGridGroupPromptPropertyTranslator
        Implements PropertyTranslator

        Private _grid As Infragistics.Win.UltraWinGrid.UltraGrid

        Public Sub New(ByVal Grid As Infragistics.Win.UltraWinGrid.UltraGrid)
            _grid = Grid
        End Sub

        Public Function getResourceName() As String Implements PropertyTranslator.getResourceName
            Return ("groupprompt")
        End Function

        Public Function getValue() As String Implements PropertyTranslator.getValue
            Return _grid.DisplayLayout.GroupByBox.Prompt
        End Function

        Public Sub SetValue(ByVal Value As String) Implements PropertyTranslator.SetValue
            _grid.DisplayLayout.GroupByBox.Prompt = Value
        End Sub
    End Class

    ''' <summary>
    ''' Adapter for an option's display text, keyed by the index given by the caller.
    ''' </summary>
    Public Class ValueListItemDisplayTextPropertyTranslator
        Implements PropertyTranslator

        Protected _item As Infragistics.Win.ValueListItem
        Protected _index As Integer

        Public Sub New(ByVal item As Infragistics.Win.ValueListItem, ByVal Index As Integer)
            _item = item
            _index = Index
        End Sub

        Public Function getResourceName() As String Implements PropertyTranslator.getResourceName
            Return ("item_" & _index)
        End Function

        Public Function getValue() As String Implements PropertyTranslator.getValue
            Return _item.DisplayText
        End Function

        Public Sub SetValue(ByVal Value As String) Implements PropertyTranslator.SetValue
            _item.DisplayText = Value
        End Sub
    End Class

    Public Class UltraToolPropertyTranslator
        Implements PropertyTranslator

        Protected _tool As Infragistics.Win.UltraWinToolbars.ToolBase

        Public Sub New(ByVal tool As Infragistics.Win.UltraWinToolbars.ToolBase)
            _tool = tool
        End Sub

        Public Function getResourceName() As String Implements PropertyTranslator.getResourceName
            Return ("tool_" + _tool.Key)
        End Function

        Public Function getValue() As String Implements PropertyTranslator.getValue
            Return _tool.SharedProps.Caption
        End Function

        Public Sub SetValue(ByVal Value As String) Implements PropertyTranslator.SetValue
            _tool.SharedProps.Caption = Value
        End Sub
    End Class

    Public Class UltraTabPropertyTranslator
        Implements PropertyTranslator

        Protected _tab As Infragistics.Win.UltraWinTabControl.UltraTab

        Public Sub New(ByVal tab As Infragistics.Win.UltraWinTabControl.UltraTab)
            _tab = tab
        End Sub

        Public Function getResourceName() As String Implements PropertyTranslator.getResourceName
            Return ("tab_" + _tab.Key)
        End Function

        Public Function getValue() As String Implements PropertyTranslator.getValue
            Return _tab.Text
        End Function

        Public Sub SetValue(ByVal Value As String) Implements PropertyTranslator.SetValue
            _tab.Text = Value
        End Sub
    End Class

    ''' <summary>
    ''' Contract for all adapters: getResourceName is relative to the owning node's path, getValue
    ''' feeds the LOCALE dump, and SetValue is called only with a non-empty translation.
    ''' </summary>
    Public Interface PropertyTranslator
        Sub SetValue(ByVal Value As String)
        Function getValue() As String
        Function getResourceName() As String
    End Interface

End Module
