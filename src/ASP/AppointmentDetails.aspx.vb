' Builds the markup of the physiotherapy appointment details page: an XHTML document whose head
' holds the title and stylesheet links and whose form holds a script manager and a bordered panel
' around a scrollable appointment grid. FrameworkInitialize drives it all: it points the page at
' the shared string resource, then __BuildControlTree calls the head and form builders, which call
' the builders for the nested panels, the grid, its styles and its columns. The first instance's
' constructor fills the shared fields, and every later instance reuses them. Each builder that
' creates a named control also stores it in the matching inherited field, so the page's own code
' can bind the grid and reach the panels.
Imports System.Globalization
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
''' <summary>
''' Page class for ~/Physiotherapy/AppointmentDetails.aspx; its behaviour (loading and binding data)
''' comes from the inherited Radiology_AppointmentDetails, and this class only lays out the
''' controls.
''' </summary>
Public Class physiotherapy_appointmentdetails_aspx
    Inherits Global.Radiology_AppointmentDetails

    ''' <summary>
    ''' Set once the shared resource and dependency list below have been loaded, so later instances
    ''' skip that work.
    ''' </summary>
    Private Shared __initialized As Boolean
    ''' <summary>
    ''' Page text read once per application and handed to every instance in FrameworkInitialize,
    ''' where resource-based literals such as the tail of the head read their content from it.
    ''' </summary>
    Private Shared __stringResource As Object
    ''' <summary>
    ''' Wrapped form of the .aspx and .aspx.vb paths; each instance registers it so that a change to
    ''' either file invalidates the page.
    ''' </summary>
    Private Shared __fileDependencies As Object

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        ' Must be set before ReadStringResource and GetWrappedFileDependencies, which resolve
        ' against this virtual path.
        Me.AppRelativeVirtualPath = "~/Physiotherapy/AppointmentDetails.aspx"
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            ' Dim (1) declares two slots, indexes 0 and 1, one per source file listed below.
            Dim dependencies(1) As String
            dependencies(0) = "~/Physiotherapy/AppointmentDetails.aspx"
            dependencies(1) = "~/Physiotherapy/AppointmentDetails.aspx.vb"
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
    End Sub

    ''' <summary>
    ''' False means handlers such as Page_Load are not wired up by name, so the inherited class must
    ''' attach its events explicitly.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
        Get
            Return False
        End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control3() As HtmlTitle
        Dim titleControl As New HtmlTitle()
        Dim parser As IParserAccessor = titleControl
        ' The title text goes in as a literal child of the title element, not through a property.
        parser.AddParsedSubObject(New LiteralControl("Jalvoria Physiotherapy Management System"))
        Return titleControl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control4() As HtmlLink
        Dim link As New HtmlLink()
        link.Href = "../CSS/bluestyle.css"
        ' Attributes without a typed property on HtmlLink are set through IAttributeAccessor, so
        ' they render exactly as written.
        CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        Return link
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control5() As HtmlLink
        Dim link As New HtmlLink()
        link.Href = "../CSS/StyleForms.css"
        CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
        CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        Return link
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control6() As HtmlLink
        Dim link As New HtmlLink()
        CType(link, IAttributeAccessor).SetAttribute("rel", "shortcut icon")
        ' Unlike the other links, this href has no "../" prefix, so it resolves against the page's
        ' own folder.
        link.Href = "img/favicon.ico"
        Return link
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control7() As HtmlLink
        Dim link As New HtmlLink()
        link.Href = "../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
        CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        Return link
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control2() As HtmlHead
        ' The "head" string is the element tag name; the title and links are added below in the
        ' order they render.
        Dim headControl As New HtmlHead("head")
        Dim titleControl As HtmlTitle = __BuildControl__control3()
        Dim blueStyleLink, formStyleLink, iconLink, jqueryUiLink As HtmlLink
        Dim parser As IParserAccessor = headControl
        parser.AddParsedSubObject(titleControl)
        blueStyleLink = __BuildControl__control4()
        parser.AddParsedSubObject(blueStyleLink)
        formStyleLink = __BuildControl__control5()
        parser.AddParsedSubObject(formStyleLink)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    <!-- Fav and touch icons -->" & vbCrLf & "    "))
        iconLink = __BuildControl__control6()
        parser.AddParsedSubObject(iconLink)
        jqueryUiLink = __BuildControl__control7()
        parser.AddParsedSubObject(jqueryUiLink)
        ' Adds the remaining head markup as a literal read from the shared string resource at the
        ' given offset and length, rather than as an inline string.
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 1927, True))
        Return headControl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlScriptManager1() As ScriptManager
        Dim manager As New ScriptManager()
        ' Stored in the inherited ScriptManager1 field before the ID is set, so code in the base
        ' class can reach the manager.
        ScriptManager1 = manager
        manager.ID = "ScriptManager1"
        Return manager
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control8(ByVal __ctrl As TableItemStyle)
        ' Alternate rows and normal rows share the DocRow class and differ only in their
        ' grd*ItemStyle class.
        __ctrl.CssClass = "grdAltItemStyle DocRow"
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control9(ByVal __ctrl As TableItemStyle)
        __ctrl.CssClass = "grdItemStyle DocRow"
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control10(ByVal __ctrl As TableItemStyle)
        __ctrl.CssClass = "grdHeader"
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control11(ByVal __ctrl As PagerSettings)
        ' Numeric page links plus First/Last text; these settings only show when the grid pages
        ' its rows.
        __ctrl.Mode = PagerButtons.NumericFirstLast
        __ctrl.FirstPageText = "First"
        __ctrl.NextPageText = "Next"
        __ctrl.PreviousPageText = "Prev."
        __ctrl.LastPageText = "Last"
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control12(ByVal __ctrl As TableItemStyle)
        __ctrl.CssClass = "pgr"
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control16() As DataBoundLiteralControl
        ' Two static strings around one bound slot: static 0, bound value, static 1.
        Dim literal As New DataBoundLiteralControl(2, 1)
        literal.TemplateControl = Me
        literal.SetStaticString(0, vbCrLf & "                                ")
        literal.SetStaticString(1, vbCrLf & "                            ")
        ' The row number is written in DataBinding, so it only appears after the grid is bound.
        AddHandler literal.DataBinding, AddressOf __DataBind__control16
        Return literal
    End Function

    Public Sub __DataBind__control16(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Container As IDataItemContainer
        Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        ' The binding container is the GridViewRow, which supplies DataItemIndex, the zero-based
        ' index of the row's data item.
        Container = CType(target.BindingContainer, IDataItemContainer)
        ' Adds 1 to make the numbering start at one: the first item (index 0) shows "1" and the
        ' tenth shows "10", formatted in the current culture.
        target.SetDataBoundString(0, System.Convert.ToString(Container.DataItemIndex + 1, CultureInfo.CurrentCulture))
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control15(ByVal __ctrl As Control)
        ' Runs once per data row as the item template is instantiated, giving each row its own
        ' numbering literal.
        Dim rowNumber As DataBoundLiteralControl = __BuildControl__control16()
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(rowNumber)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control14() As TemplateField
        Dim field As New TemplateField()
        ' Builds the first column, which has no header text and no data field; the bound literal
        ' fills its cells.
        field.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control15), Nothing)
        Return field
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control17() As BoundField
        Dim field As New BoundField()
        ' Each BoundField reads the named field from the data item; the source must expose
        ' PTC_NAME, PT_NO, BOOK_DATE, PROCNAME, BOOK_FRMTIME, BOOK_TOTIME and REMARKS, or binding
        ' throws.
        field.DataField = "PTC_NAME"
        field.HeaderText = "Patient Name"
        field.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
        field.ItemStyle.HorizontalAlign = HorizontalAlign.Left
        Return field
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control18() As BoundField
        Dim field As New BoundField()
        field.DataField = "PT_NO"
        field.HeaderText = "Patient ID"
        field.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
        field.ItemStyle.HorizontalAlign = HorizontalAlign.Left
        Return field
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control19() As BoundField
        Dim field As New BoundField()
        field.DataField = "BOOK_DATE"
        field.HeaderText = "Appointment Date"
        field.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
        field.ItemStyle.HorizontalAlign = HorizontalAlign.Left
        ' Renders day-first, so a booking on 3 April 2024 shows as 03/04/2024.
        field.DataFormatString = "{0:dd/MM/yyyy}"
        Return field
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control20() As BoundField
        Dim field As New BoundField()
        field.DataField = "PROCNAME"
        field.HeaderText = "Procedure Name"
        field.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
        field.ItemStyle.HorizontalAlign = HorizontalAlign.Left
        field.DataFormatString = "{0:dd/MM/yyyy}"
        Return field
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control21() As BoundField
        Dim field As New BoundField()
        field.DataField = "BOOK_FRMTIME"
        field.HeaderText = "Slot From Time"
        field.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
        field.ItemStyle.HorizontalAlign = HorizontalAlign.Left
        ' 12-hour clock with AM/PM designator, so 14:30 renders as "02:30 PM" (the designator
        ' follows the current culture).
        field.DataFormatString = "{0:hh:mm tt}"
        Return field
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control22() As BoundField
        Dim field As New BoundField()
        field.DataField = "BOOK_TOTIME"
        field.HeaderText = "Slot To Time"
        field.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
        field.ItemStyle.HorizontalAlign = HorizontalAlign.Left
        field.DataFormatString = "{0:hh:mm tt}"
        Return field
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control23() As BoundField
        Dim field As New BoundField()
        field.DataField = "REMARKS"
        field.HeaderText = "Remarks"
        field.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
        field.ItemStyle.HorizontalAlign = HorizontalAlign.Left
        Return field
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control13(ByVal __ctrl As DataControlFieldCollection)
        ' Columns render in the order they are added: row number, patient name, ID, date,
        ' procedure, from time, to time, remarks.
        Dim rowNumberField As TemplateField = __BuildControl__control14()
        __ctrl.Add(rowNumberField)
        Dim patientNameField As BoundField = __BuildControl__control17()
        __ctrl.Add(patientNameField)
        Dim patientIdField As BoundField = __BuildControl__control18()
        __ctrl.Add(patientIdField)
        Dim appointmentDateField As BoundField = __BuildControl__control19()
        __ctrl.Add(appointmentDateField)
        Dim procedureField As BoundField = __BuildControl__control20()
        __ctrl.Add(procedureField)
        Dim fromTimeField As BoundField = __BuildControl__control21()
        __ctrl.Add(fromTimeField)
        Dim toTimeField As BoundField = __BuildControl__control22()
        __ctrl.Add(toTimeField)
        Dim remarksField As BoundField = __BuildControl__control23()
        __ctrl.Add(remarksField)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlgrdApp() As GridView
        Dim grid As New GridView()
        grdApp = grid
        ' The theme's stylesheet skin is applied first so that the explicit settings below take
        ' precedence over it.
        grid.ApplyStyleSheetSkin(Me)
        grid.ID = "grdApp"
        grid.CssClass = "grdDetails"
        ' Only the eight declared columns render; fields in the data source that they do not name
        ' are ignored.
        grid.AutoGenerateColumns = False
        grid.BorderStyle = BorderStyle.None
        grid.CellSpacing = 1
        ' With paging off, every bound row renders on one page and PageSize has no effect.
        grid.AllowPaging = False
        grid.PageSize = 10
        __BuildControl__control8(grid.AlternatingRowStyle)
        __BuildControl__control9(grid.RowStyle)
        __BuildControl__control10(grid.HeaderStyle)
        __BuildControl__control11(grid.PagerSettings)
        __BuildControl__control12(grid.PagerStyle)
        __BuildControl__control13(grid.Columns)
        Return grid
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControldivScheduleEdit() As HtmlGenericControl
        Dim div As New HtmlGenericControl("div")
        ' Assigned to the inherited field so the page's own code can show, hide or restyle this
        ' panel.
        divScheduleEdit = div
        div.ID = "divScheduleEdit"
        CType(div, IAttributeAccessor).SetAttribute("style", "width:100%;height:100%;box-sizing:border-box;")
        Dim grid As GridView
        Dim parser As IParserAccessor = div
        ' Wraps the grid in a plain scrolling div, so a wide or long result scrolls inside the
        ' panel instead of stretching the page.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <div id=""Grouplist"" style=""overflow: auto; width: 100%;"">" & vbCrLf & "                "))
        grid = __BuildControlgrdApp()
        parser.AddParsedSubObject(grid)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            </div>" & vbCrLf & "        "))
        Return div
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlSummaryDiv() As HtmlGenericControl
        Dim div As New HtmlGenericControl("div")
        SummaryDiv = div
        div.ID = "SummaryDiv"
        ' box-sizing border-box keeps the 3px padding and inset border inside the 100% width and
        ' height.
        CType(div, IAttributeAccessor).SetAttribute("style", "width:100%;height:100%; background-color:white;   padding: 3px;" & vbCrLf & "    border: 1px rgb(208, 210, 211) inset; margin-top:3px; box-sizing:border-box;")
        Dim scheduleDiv As HtmlGenericControl
        Dim parser As IParserAccessor = div
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
        scheduleDiv = __BuildControldivScheduleEdit()
        parser.AddParsedSubObject(scheduleDiv)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
        Return div
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlform1() As HtmlForm
        Dim form As New HtmlForm()
        ' The form must contain the ScriptManager, which is added first so it precedes any control
        ' that uses it.
        form1 = form
        form.ID = "form1"
        Dim manager As ScriptManager
        Dim summary As HtmlGenericControl
        Dim parser As IParserAccessor = form
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "          "))
        manager = __BuildControlScriptManager1()
        parser.AddParsedSubObject(manager)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & " " & vbCrLf & "       "))
        summary = __BuildControlSummaryDiv()
        parser.AddParsedSubObject(summary)
        ' Empty placeholder div emitted after the summary panel.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    <div id=""divPageLoad"">" & vbCrLf & "    </div>" & vbCrLf & "    "))
        Return form
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ByVal __ctrl As physiotherapy_appointmentdetails_aspx)
        ' Culture is set before any control is built, so culture-sensitive output reflects the
        ' request's culture.
        Me.InitializeCulture()
        Dim headControl As HtmlHead
        Dim form As HtmlForm
        Dim parser As IParserAccessor = __ctrl
        ' Doctype and html opening tag are plain literals; only the head and form are server
        ' controls.
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
        headControl = __BuildControl__control2()
        parser.AddParsedSubObject(headControl)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
        form = __BuildControlform1()
        parser.AddParsedSubObject(form)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' Points resource-based literals at the shared resource loaded in the constructor; it has
        ' to run before __BuildControlTree, which creates such a literal.
        Me.SetStringResourcePointer(__stringResource, 0)
        __BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
        ' Turns on request validation, so request values are checked when the page first reads
        ' them.
        Me.Request.ValidateInput()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        ' Fixed value that identifies this page type.
        Return -1407316747
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
