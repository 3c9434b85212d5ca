// Stand-in for Telerik UI for ASP.NET AJAX (Telerik.Web.UI) input, button, AJAX, window and skin controls, built on
// ASP.NET's own TextBox, Button, ScriptManager, Panel and PlaceHolder. AJAX is plain postback; skins are CSS class names.
// Called members only.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

[assembly: System.Web.UI.WebResource("Telerik.Web.UI.Common.Core.js", "application/x-javascript")]

namespace Telerik.Web.UI
{
    public enum RenderMode { Auto, Classic, Lightweight, Native, Mobile }
    public enum InputMode { SingleLine, MultiLine, Password }
    public enum ResizeMode { None, Vertical, Horizontal, Both }
    public enum FormDecoratorDecoratedControls { None = 0, All = 0xFFFF, Buttons = 1, Textbox = 2, Select = 4 }
    public enum ControlTypeToApplySkin { All, Default, None }
    public enum RadComboBoxDropDownAutoWidth { Disabled, Enabled }
    public enum BinaryImageResizeMode { None, Fit, Crop }
    public enum ToolTipShowEvent { OnMouseOver, OnClick, OnRightClick, OnFocus, FromCode }
    public enum ToolTipPosition { TopLeft, TopCenter, TopRight, MiddleLeft, Center, MiddleRight, BottomLeft, BottomCenter, BottomRight }
    public enum ToolTipRelativeDisplay { Mouse, Element, BrowserWindow }
    [Flags] public enum WindowBehaviors { None = 0, Resize = 1, Minimize = 2, Close = 4, Pin = 8, Maximize = 16, Move = 32, Reload = 64, Default = 127 }

    public class RadWebControl : WebControl
    {
        public RadWebControl() : base(HtmlTextWriterTag.Div) { }
        public RadWebControl(HtmlTextWriterTag tag) : base(tag) { }
        public string Skin { get; set; }
        public RenderMode RenderMode { get; set; }
        public bool RegisterWithScriptManager { get; set; } = true;
    }

    public class RadCodeBlock : PlaceHolder { }
    public class RadScriptManager : ScriptManager { }
    public class RadFormDecorator : RadWebControl
    {
        public FormDecoratorDecoratedControls DecoratedControls { get; set; }
        public bool EnableRoundedCorners { get; set; }
        protected override void Render(HtmlTextWriter writer) { }
    }

    public class TargetControl
    {
        public string ControlID { get; set; }
        public string Skin { get; set; }
        public ControlTypeToApplySkin ControlsToApplySkin { get; set; }
    }
    public class TargetControlCollection : List<TargetControl> { }
    // Applies each target's skin as a CSS class on the named control.
    [ParseChildren(true), PersistChildren(false)]
    public class RadSkinManager : RadWebControl
    {
        [PersistenceMode(PersistenceMode.InnerProperty)] public TargetControlCollection TargetControls { get; } = new TargetControlCollection();
        protected override void OnPreRender(EventArgs e)
        {
            base.OnPreRender(e);
            foreach (var t in TargetControls)
                if (NamingContainer.FindControl(t.ControlID) is RadWebControl c) c.Skin = t.Skin ?? Skin;
        }
        protected override void Render(HtmlTextWriter writer) { }
    }

    // ---- AJAX: the updated controls are re-rendered by a full postback ----
    public class AjaxUpdatedControl
    {
        public AjaxUpdatedControl() { }
        public AjaxUpdatedControl(string controlID, string loadingPanelID) { ControlID = controlID; LoadingPanelID = loadingPanelID; }
        public string ControlID { get; set; }
        public string LoadingPanelID { get; set; }
    }
    public class AjaxUpdatedControlsCollection : List<AjaxUpdatedControl> { }
    public class AjaxSetting
    {
        public AjaxSetting() { }
        public AjaxSetting(string ajaxControlID) { AjaxControlID = ajaxControlID; }
        public string AjaxControlID { get; set; }
        [PersistenceMode(PersistenceMode.InnerProperty)] public AjaxUpdatedControlsCollection UpdatedControls { get; } = new AjaxUpdatedControlsCollection();
    }
    public class AjaxSettingsCollection : List<AjaxSetting>
    {
    }
    public class AjaxClientEvents { public string OnRequestStart { get; set; } }

    public class RadAjaxManager : RadWebControl
    {
        [PersistenceMode(PersistenceMode.InnerProperty)] public AjaxSettingsCollection AjaxSettings { get; } = new AjaxSettingsCollection();
        public AjaxClientEvents ClientEvents { get; } = new AjaxClientEvents();
        protected override void Render(HtmlTextWriter writer) { }
    }
    public class RadAjaxManagerProxy : RadWebControl
    {
        [PersistenceMode(PersistenceMode.InnerProperty)] public AjaxSettingsCollection AjaxSettings { get; } = new AjaxSettingsCollection();
        protected override void Render(HtmlTextWriter writer) { }
    }
    public class RadAjaxLoadingPanel : Panel
    {
        public int MinDisplayTime { get; set; }
        public int Transparency { get; set; }
        public string Skin { get; set; }
        protected override void Render(HtmlTextWriter writer) { }
    }
    public class RadAjaxPanel : Panel { public string LoadingPanelID { get; set; } }

    // ---- windows and tooltips: rendered as hidden panels, opened by client script ----
    public class RadWindow : RadWebControl
    {
        public string NavigateUrl { get; set; }
        public string Title { get; set; }
        public bool Modal { get; set; }
        public bool DestroyOnClose { get; set; }
        public bool KeepInScreenBounds { get; set; }
        public bool VisibleStatusbar { get; set; }
        public string OnClientClose { get; set; }
        public WindowBehaviors Behaviors { get; set; } = WindowBehaviors.Default;
        protected override void Render(HtmlTextWriter writer) { }
    }
    public class WindowCollection : List<RadWindow> { }
    [ParseChildren(true), PersistChildren(false)]
    public class RadWindowManager : RadWebControl
    {
        [PersistenceMode(PersistenceMode.InnerProperty)] public WindowCollection Windows { get; } = new WindowCollection();
        public bool EnableShadow { get; set; }
        public bool ShowContentDuringLoad { get; set; }
        public bool VisibleStatusbar { get; set; }
        // radopen(url, name) and radalert(text) open a browser window or alert.
        protected override void OnPreRender(EventArgs e)
        {
            base.OnPreRender(e);
            string urls = string.Join(",", Windows.Select(w => "'" + HttpUtility.JavaScriptStringEncode(w.ID) + "':'" + HttpUtility.JavaScriptStringEncode(ResolveUrl(w.NavigateUrl ?? "")) + "'"));
            Page.ClientScript.RegisterClientScriptBlock(GetType(), "radwin", "var radWindowUrls={" + urls + "};function radopen(u,n){return window.open(u||radWindowUrls[n],n||'_blank');}function radalert(t){alert(t);}function radconfirm(t,f){f(confirm(t));}", true);
        }
        protected override void Render(HtmlTextWriter writer) { }
    }
    public class RadToolTip : RadWebControl
    {
        public int AutoCloseDelay { get; set; }
        public ToolTipPosition Position { get; set; }
        public ToolTipRelativeDisplay RelativeTo { get; set; }
        public ToolTipShowEvent ShowEvent { get; set; }
        public string TargetControlID { get; set; }
        public string Text { get; set; }
        protected override void RenderContents(HtmlTextWriter writer) { writer.Write(HttpUtility.HtmlEncode(Text)); base.RenderContents(writer); }
        protected override void AddAttributesToRender(HtmlTextWriter writer) { base.AddAttributesToRender(writer); writer.AddStyleAttribute("display", "none"); }
    }

    // ---- buttons and inputs ----
    public class RadButtonIcon
    {
        public string PrimaryIconUrl { get; set; }
        public Unit PrimaryIconHeight { get; set; }
        public Unit PrimaryIconWidth { get; set; }
    }
    // A submit button; Click and Command are ASP.NET's own.
    [ParseChildren(true), PersistChildren(false)]
    public class RadButton : Button
    {
        public RadButtonIcon Icon { get; } = new RadButtonIcon();
        public bool AutoPostBack { get; set; } = true;
        public bool SingleClick { get; set; }
        public string SingleClickText { get; set; }
        public string OnClientClicked { get; set; }
        public bool RegisterWithScriptManager { get; set; } = true;
        public RenderMode RenderMode { get; set; }
        public string Skin { get; set; }
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            if (!string.IsNullOrEmpty(OnClientClicked)) OnClientClick = OnClientClicked + "(this, {});" + OnClientClick;
            if (SingleClick) OnClientClick += "this.disabled=true;" + (string.IsNullOrEmpty(SingleClickText) ? "" : "this.value='" + SingleClickText.Replace("'", "\\'") + "';");
            if (!AutoPostBack) OnClientClick += "return false;";
            if (!string.IsNullOrEmpty(Icon.PrimaryIconUrl)) Style["background"] = "url(" + ResolveUrl(Icon.PrimaryIconUrl) + ") no-repeat 2px center";
            if (!string.IsNullOrEmpty(Icon.PrimaryIconUrl)) Style["padding-left"] = "22px";
            base.AddAttributesToRender(writer);
        }
    }

    public class InputClientEvents { public string OnValueChanged { get; set; } }
    public class RadInputStyle : TableItemStyle { }
    public class RadTextBox : TextBox
    {
        public string EmptyMessage { get; set; }
        public new InputMode TextMode { get { return base.TextMode == TextBoxMode.MultiLine ? InputMode.MultiLine : base.TextMode == TextBoxMode.Password ? InputMode.Password : InputMode.SingleLine; } set { base.TextMode = value == InputMode.MultiLine ? TextBoxMode.MultiLine : value == InputMode.Password ? TextBoxMode.Password : TextBoxMode.SingleLine; } }
        public ResizeMode Resize { get; set; }
        public InputClientEvents ClientEvents { get; } = new InputClientEvents();
        public RadInputStyle EnabledStyle { get; } = new RadInputStyle();
        public string Skin { get; set; }
        public RenderMode RenderMode { get; set; }
        public string Label { get; set; }
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            base.AddAttributesToRender(writer);
            if (!string.IsNullOrEmpty(EmptyMessage)) writer.AddAttribute("placeholder", EmptyMessage);
        }
    }

    public class NumberFormatSettings { public int DecimalDigits { get; set; } = 2; }
    // A text box holding a number; Value is null when it is empty or not a number.
    public class RadNumericTextBox : RadTextBox
    {
        public NumberFormatSettings NumberFormat { get; } = new NumberFormatSettings();
        public double? Value
        {
            get { double d; return double.TryParse(Text, NumberStyles.Any, CultureInfo.CurrentCulture, out d) ? d : (double?)null; }
            set { Text = value.HasValue ? value.Value.ToString("F" + NumberFormat.DecimalDigits, CultureInfo.CurrentCulture) : ""; }
        }
    }

    public class RadTimeView : WebControl { public TimeSpan Interval { get; set; } = TimeSpan.FromHours(1); public TimeSpan StartTime { get; set; } public TimeSpan EndTime { get; set; } = TimeSpan.FromHours(24); }
    // An HTML5 date input; SelectedDate is null when empty.
    [ParseChildren(true), PersistChildren(false), ValidationProperty("SelectedDate")]
    public class RadDatePicker : RadWebControl, IPostBackDataHandler
    {
        public RadDatePicker() : base(HtmlTextWriterTag.Input) { }
        protected virtual string InputType { get { return "date"; } }
        protected virtual string WireFormat { get { return "yyyy-MM-dd"; } }
        public string Text { get { return (string)ViewState["Text"] ?? ""; } set { ViewState["Text"] = value; } }
        public DateTime MinDate { get; set; } = new DateTime(1980, 1, 1);
        public bool AutoPostBack { get; set; }
        public DateTime? SelectedDate
        {
            get { DateTime d; return DateTime.TryParseExact(Text, WireFormat, CultureInfo.InvariantCulture, DateTimeStyles.None, out d) || DateTime.TryParse(Text, out d) ? d : (DateTime?)null; }
            set { Text = value.HasValue ? value.Value.ToString(WireFormat, CultureInfo.InvariantCulture) : ""; }
        }
        public object DbSelectedDate { get { return SelectedDate.HasValue ? (object)SelectedDate.Value : null; } set { SelectedDate = value == null || value == DBNull.Value ? (DateTime?)null : Convert.ToDateTime(value); } }
        public event EventHandler SelectedDateChanged;
        public bool LoadPostData(string key, NameValueCollection post) { string t = post[UniqueID]; if (t == null || t == Text) return false; Text = t; return true; }
        public void RaisePostDataChangedEvent() { SelectedDateChanged?.Invoke(this, EventArgs.Empty); }
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            writer.AddAttribute(HtmlTextWriterAttribute.Type, InputType);
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID);
            writer.AddAttribute(HtmlTextWriterAttribute.Value, Text);
            writer.AddAttribute("min", MinDate.ToString(WireFormat, CultureInfo.InvariantCulture));
            if (AutoPostBack) writer.AddAttribute(HtmlTextWriterAttribute.Onchange, Page.ClientScript.GetPostBackEventReference(this, ""));
            base.AddAttributesToRender(writer);
        }
        protected override void RenderContents(HtmlTextWriter writer) { }
    }
    public class RadDateTimePicker : RadDatePicker
    {
        protected override string InputType { get { return "datetime-local"; } }
        protected override string WireFormat { get { return "yyyy-MM-ddTHH:mm"; } }
        public RadTimeView TimeView { get; } = new RadTimeView();
    }

    // ---- list controls: a select or a list of check boxes, items kept in view state ----
    public class RadListItemBase
    {
        public System.Drawing.Color BackColor { get; set; }
        public string Text { get; set; }
        public string Value { get; set; }
        public bool Selected { get; set; }
        public bool Checked { get; set; }
        public bool Enabled { get; set; } = true;
        public object DataItem { get; set; }
        public string ToolTip { get; set; }
        public System.Web.UI.AttributeCollection Attributes { get; } = new System.Web.UI.AttributeCollection(new StateBag());
    }
    public class RadListItemCollection<T> : List<T> where T : RadListItemBase
    {
        public T FindItemByValue(string value) { return this.FirstOrDefault(i => i.Value == value); }
        public T FindItemByText(string text) { return this.FirstOrDefault(i => i.Text == text); }
        internal int FindItemIndexByValue(string value) { return FindIndex(i => i.Value == value); }
    }
    [ParseChildren(true), PersistChildren(false)]
    public abstract class RadListControlBase<T> : RadWebControl, IPostBackDataHandler where T : RadListItemBase, new()
    {
        protected RadListControlBase() : base(HtmlTextWriterTag.Select) { }
        public RadListItemCollection<T> Items { get; } = new RadListItemCollection<T>();
        public object DataSource { get; set; }
        public string DataSourceID { get; set; }
        public string DataTextField { get; set; }
        public string DataValueField { get; set; }
        public bool AutoPostBack { get; set; }
        public bool CheckBoxes { get; set; }
        public int SelectedIndex { get { return Items.FindIndex(i => i.Selected); } set { for (int i = 0; i < Items.Count; i++) Items[i].Selected = i == value; } }
        public T SelectedItem { get { return Items.FirstOrDefault(i => i.Selected); } }
        public string SelectedValue { get { return SelectedItem?.Value ?? ""; } set { SelectedIndex = Items.FindItemIndexByValue(value); } }
        public List<T> CheckedItems { get { return Items.Where(i => i.Checked).ToList(); } }
        public void ClearSelection() { foreach (var i in Items) i.Selected = false; }
        public void ClearChecked() { foreach (var i in Items) i.Checked = false; }
        public T FindItemByValue(string value) { return Items.FindItemByValue(value); }
        public T FindItemByText(string text) { return Items.FindItemByText(text); }
        protected bool changed;
        bool bound;

        public override void DataBind()
        {
            bound = true;
            base.DataBind();
            object src = DataSource;
            if (src == null && !string.IsNullOrEmpty(DataSourceID) && NamingContainer.FindControl(DataSourceID) is IDataSource ds)
                ds.GetView("").Select(DataSourceSelectArguments.Empty, d => src = d);
            if (src == null) return;
            Items.Clear();
            if (src is System.Data.DataTable dt) src = dt.DefaultView;
            foreach (var o in (IEnumerable)src)
            {
                string text = string.IsNullOrEmpty(DataTextField) ? Convert.ToString(o) : Convert.ToString(DataBinder.Eval(o, DataTextField));
                Items.Add(new T { Text = text, Value = string.IsNullOrEmpty(DataValueField) ? text : Convert.ToString(DataBinder.Eval(o, DataValueField)), DataItem = o });
            }
        }
        protected override object SaveViewState()
        {
            return new Pair(base.SaveViewState(), Items.Select(i => new[] { i.Text, i.Value, i.Selected ? "1" : "", i.Checked ? "1" : "" }).ToArray());
        }
        protected override void LoadViewState(object state)
        {
            var p = (Pair)state; base.LoadViewState(p.First);
            Items.Clear();
            foreach (var a in (string[][])p.Second) Items.Add(new T { Text = a[0], Value = a[1], Selected = a[2] == "1", Checked = a[3] == "1" });
        }
        // As a data-bound control, it binds its DataSourceID itself on the first request (a postback's items come from view state).
        protected override void OnPreRender(EventArgs e) { if (!bound && !string.IsNullOrEmpty(DataSourceID) && !Page.IsPostBack) DataBind(); base.OnPreRender(e); Page?.RegisterRequiresPostBack(this); }
        public virtual bool LoadPostData(string postDataKey, NameValueCollection postCollection)
        {
            var posted = new HashSet<string>(postCollection.GetValues(UniqueID) ?? new string[0]);
            changed = false;
            foreach (var i in Items)
            {
                bool on = posted.Contains(i.Value);
                if (CheckBoxes) { if (i.Checked != on) changed = true; i.Checked = on; }
                else { if (i.Selected != on) changed = true; i.Selected = on; }
            }
            return changed;
        }
        public abstract void RaisePostDataChangedEvent();
        protected override void Render(HtmlTextWriter writer)
        {
            string onchange = AutoPostBack ? Page.ClientScript.GetPostBackEventReference(this, "") : null;
            if (CheckBoxes)
            {
                writer.Write("<div id=\"" + ClientID + "\" class=\"" + GetType().Name + " " + CssClass + "\">");
                foreach (var i in Items)
                    writer.Write("<label style=\"display:block\"><input type=\"checkbox\" name=\"" + UniqueID + "\" value=\"" + HttpUtility.HtmlAttributeEncode(i.Value) + "\"" + (i.Checked ? " checked" : "") + (onchange != null ? " onclick=\"" + onchange + "\"" : "") + "/> " + HttpUtility.HtmlEncode(i.Text) + "</label>");
                writer.Write("</div>");
                return;
            }
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID);
            if (onchange != null) writer.AddAttribute(HtmlTextWriterAttribute.Onchange, onchange);
            if (this is RadListBox) writer.AddAttribute(HtmlTextWriterAttribute.Size, "8");
            AddAttributesToRender(writer);
            writer.RenderBeginTag(HtmlTextWriterTag.Select);
            foreach (var i in Items)
            {
                writer.AddAttribute(HtmlTextWriterAttribute.Value, i.Value ?? "");
                if (i.Selected) writer.AddAttribute(HtmlTextWriterAttribute.Selected, "selected");
                writer.RenderBeginTag(HtmlTextWriterTag.Option); writer.WriteEncodedText(i.Text ?? ""); writer.RenderEndTag();
            }
            writer.RenderEndTag();
        }
    }

    public class RadComboBoxItem : RadListItemBase
    {
        public RadComboBoxItem() { }
        public RadComboBoxItem(string text) { Text = text; Value = text; }
        public RadComboBoxItem(string text, string value) { Text = text; Value = value; }
    }
    public class RadComboBoxSelectedIndexChangedEventArgs : EventArgs
    {
        public RadComboBoxSelectedIndexChangedEventArgs(string text, string oldText, string value, string oldValue) { Text = text; OldText = oldText; Value = value; OldValue = oldValue; }
        public string Text { get; } public string OldText { get; } public string Value { get; } public string OldValue { get; }
    }
    public delegate void RadComboBoxSelectedIndexChangedEventHandler(object sender, RadComboBoxSelectedIndexChangedEventArgs e);
    [ValidationProperty("SelectedValue")]
    public class RadComboBox : RadListControlBase<RadComboBoxItem>
    {
        // A drop-down without an empty message shows its first item when none is selected.
        public new RadComboBoxItem SelectedItem { get { return base.SelectedItem ?? (string.IsNullOrEmpty(EmptyMessage) ? Items.FirstOrDefault() : null); } }
        public new string SelectedValue { get { return SelectedItem?.Value ?? ""; } set { base.SelectedValue = value; } }
        string oldValue, oldText;
        public string EmptyMessage { get; set; }
        public string Text { get { return SelectedItem?.Text ?? ""; } set { var i = FindItemByText(value); if (i != null) SelectedValue = i.Value; } }
        public RadComboBoxDropDownAutoWidth DropDownAutoWidth { get; set; }
        public string OnClientSelectedIndexChanged { get; set; }
        public event RadComboBoxSelectedIndexChangedEventHandler SelectedIndexChanged;
        public override bool LoadPostData(string postDataKey, NameValueCollection postCollection) { oldValue = SelectedValue; oldText = Text; return base.LoadPostData(postDataKey, postCollection); }
        public override void RaisePostDataChangedEvent() { SelectedIndexChanged?.Invoke(this, new RadComboBoxSelectedIndexChangedEventArgs(Text, oldText, SelectedValue, oldValue)); }
        protected override void Render(HtmlTextWriter writer)
        {
            if (!string.IsNullOrEmpty(OnClientSelectedIndexChanged)) Attributes["onchange"] = OnClientSelectedIndexChanged + "(this, {});";
            base.Render(writer);
        }
    }

    public class RadListBoxItem : RadListItemBase
    {
        public RadListBoxItem() { }
        public RadListBoxItem(string text) { Text = text; Value = text; }
        public RadListBoxItem(string text, string value) { Text = text; Value = value; }
    }
    public class RadListBoxItemEventArgs : EventArgs { public RadListBoxItemEventArgs(RadListBoxItem item) { Item = item; } public RadListBoxItem Item { get; } }
    public delegate void RadListBoxItemEventHandler(object sender, RadListBoxItemEventArgs e);
    public class RadListBox : RadListControlBase<RadListBoxItem>
    {
        public event RadListBoxItemEventHandler ItemCheck;
        public event EventHandler SelectedIndexChanged;
        public override void RaisePostDataChangedEvent()
        {
            if (CheckBoxes) ItemCheck?.Invoke(this, new RadListBoxItemEventArgs(Items.FirstOrDefault(i => i.Checked)));
            else SelectedIndexChanged?.Invoke(this, EventArgs.Empty);
        }
    }

    // ---- search box: a text box with suggestions from its data source; Search fires on submit ----
    public class SearchBoxEventArgs : EventArgs { public SearchBoxEventArgs(string text, string value) { Text = text; Value = value; } public string Text { get; } public string Value { get; } public object DataItem { get; set; } }
    public delegate void SearchBoxEventHandler(object sender, SearchBoxEventArgs e);
    [ParseChildren(true), PersistChildren(false)]
    public class RadSearchBox : RadWebControl, IPostBackDataHandler
    {
        public string Text { get; set; }
        public string EmptyMessage { get; set; }
        public string DataSourceID { get; set; }
        public object DataSource { get; set; }
        public string DataTextField { get; set; }
        public string DataValueField { get; set; }
        public bool EnableAutoComplete { get; set; } = true;
        public int MaxResultCount { get; set; } = 10;
        public int MinFilterLength { get; set; } = 1;
        public string OnClientSearch { get; set; }
        public RenderMode ResolvedRenderMode { get; set; }
        public SearchBox.DropDownSettings DropDownSettings { get; } = new SearchBox.DropDownSettings();
        public event SearchBoxEventHandler Search;
        public bool LoadPostData(string key, NameValueCollection post) { string t = post[UniqueID]; bool c = t != null && t != Text; if (t != null) Text = t; return c; }
        public void RaisePostDataChangedEvent() { Search?.Invoke(this, new SearchBoxEventArgs(Text, Text)); }
        protected override void OnPreRender(EventArgs e) { base.OnPreRender(e); Page?.RegisterRequiresPostBack(this); }
        IEnumerable<string> Suggestions()
        {
            object src = DataSource;
            if (src == null && !string.IsNullOrEmpty(DataSourceID) && NamingContainer.FindControl(DataSourceID) is IDataSource ds)
                ds.GetView("").Select(DataSourceSelectArguments.Empty, d => src = d);
            if (src == null) yield break;
            int n = 0;
            foreach (var o in (IEnumerable)src) { if (n++ >= Math.Max(MaxResultCount, 50) * 20) yield break; yield return Convert.ToString(string.IsNullOrEmpty(DataTextField) ? o : DataBinder.Eval(o, DataTextField)); }
        }
        protected override void Render(HtmlTextWriter writer)
        {
            string list = ClientID + "_list";
            writer.Write("<input type=\"search\" id=\"" + ClientID + "\" name=\"" + UniqueID + "\" value=\"" + HttpUtility.HtmlAttributeEncode(Text) + "\" placeholder=\"" + HttpUtility.HtmlAttributeEncode(EmptyMessage) + "\" list=\"" + list + "\"" +
                (string.IsNullOrEmpty(OnClientSearch) ? "" : " onchange=\"" + OnClientSearch + "(this, {get_text:function(){return this.value;}.bind(this)});\"") + "/>");
            if (!EnableAutoComplete) return;
            writer.Write("<datalist id=\"" + list + "\">");
            foreach (var s in Suggestions().Distinct().Take(MaxResultCount * 20)) writer.Write("<option value=\"" + HttpUtility.HtmlAttributeEncode(s) + "\"/>");
            writer.Write("</datalist>");
        }
    }

    // ---- upload: a file input; each posted file is raised as FileUploaded ----
    public class UploadedFile
    {
        readonly HttpPostedFile file;
        public UploadedFile(HttpPostedFile file) { this.file = file; }
        public string FileName { get { return file.FileName; } }
        public long ContentLength { get { return file.ContentLength; } }
        public string ContentType { get { return file.ContentType; } }
        public Stream InputStream { get { return file.InputStream; } }
        public string GetName() { return Path.GetFileName(file.FileName); }
        public string GetExtension() { return Path.GetExtension(file.FileName); }
        public void SaveAs(string fileName) { file.SaveAs(fileName); }
    }
    public class UploadedFileCollection : List<UploadedFile> { }
    public class FileUploadedEventArgs : EventArgs { public FileUploadedEventArgs(UploadedFile file) { File = file; } public UploadedFile File { get; } public bool IsValid { get; set; } = true; }
    public delegate void FileUploadedEventHandler(object sender, FileUploadedEventArgs e);
    public class RadAsyncUpload : RadWebControl, IPostBackDataHandler
    {
        public int MaxFileInputsCount { get; set; }
        public AsyncUpload.MultipleFileSelection MultipleFileSelection { get; set; } = AsyncUpload.MultipleFileSelection.Automatic;
        public string OnClientFileUploaded { get; set; }
        public UploadedFileCollection UploadedFiles { get; } = new UploadedFileCollection();
        public event FileUploadedEventHandler FileUploaded;
        public bool LoadPostData(string key, NameValueCollection post)
        {
            var files = HttpContext.Current.Request.Files;
            for (int i = 0; i < files.Count; i++)
                if (files.AllKeys[i] == UniqueID && files[i].ContentLength > 0) UploadedFiles.Add(new UploadedFile(files[i]));
            return UploadedFiles.Count > 0;
        }
        public void RaisePostDataChangedEvent() { foreach (var f in UploadedFiles) FileUploaded?.Invoke(this, new FileUploadedEventArgs(f)); }
        protected override void OnPreRender(EventArgs e)
        {
            base.OnPreRender(e);
            Page?.RegisterRequiresPostBack(this);
            if (Page?.Form != null) Page.Form.Enctype = "multipart/form-data";
        }
        protected override void Render(HtmlTextWriter writer)
        {
            writer.Write("<input type=\"file\" id=\"" + ClientID + "\" name=\"" + UniqueID + "\"" + (MultipleFileSelection != AsyncUpload.MultipleFileSelection.Disabled ? " multiple" : "") +
                (string.IsNullOrEmpty(OnClientFileUploaded) ? "" : " onchange=\"" + OnClientFileUploaded + "(this, {});\"") + "/>");
        }
    }

    // ---- images ----
    public class RadBinaryImage : Image
    {
        public byte[] DataValue { get; set; }
        public BinaryImageResizeMode ResizeMode { get; set; }
        // The bytes are written inline as a data: URL.
        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            if (DataValue != null && DataValue.Length > 0) ImageUrl = "data:image;base64," + Convert.ToBase64String(DataValue);
            base.AddAttributesToRender(writer);
        }
    }
    public enum ImageGalleryThumbnailsAreaPosition { Bottom, Top, Left, Right }
    public enum ImageGalleryScrollOrientation { Horizontal, Vertical }
    public class ImageGalleryThumbnailsAreaSettings { public ImageGalleryThumbnailsAreaPosition Position { get; set; } public ImageGalleryScrollOrientation ScrollOrientation { get; set; } public Unit Height { get; set; } public Unit Width { get; set; } }
    public class ImageGalleryNeedDataSourceEventArgs : EventArgs { }
    public delegate void ImageGalleryNeedDataSourceEventHandler(object sender, ImageGalleryNeedDataSourceEventArgs e);
    // Lists the images of its data source (an image field of URLs or bytes) with their descriptions.
    [ParseChildren(true), PersistChildren(false)]
    public class RadImageGallery : RadWebControl
    {
        public object DataSource { get; set; }
        public string DataImageField { get; set; }
        public string DataDescriptionField { get; set; }
        public ImageGalleryThumbnailsAreaSettings ThumbnailsAreaSettings { get; } = new ImageGalleryThumbnailsAreaSettings();
        public event ImageGalleryNeedDataSourceEventHandler NeedDataSource;
        protected override void OnPreRender(EventArgs e) { base.OnPreRender(e); if (DataSource == null) NeedDataSource?.Invoke(this, new ImageGalleryNeedDataSourceEventArgs()); }
        protected override void RenderContents(HtmlTextWriter writer)
        {
            object src = DataSource is System.Data.DataTable dt ? dt.DefaultView : DataSource;
            if (!(src is IEnumerable items)) return;
            foreach (var o in items)
            {
                object img = DataBinder.Eval(o, DataImageField);
                string url = img is byte[] b ? "data:image;base64," + Convert.ToBase64String(b) : ResolveUrl(Convert.ToString(img));
                string text = string.IsNullOrEmpty(DataDescriptionField) ? "" : Convert.ToString(DataBinder.Eval(o, DataDescriptionField));
                writer.Write("<figure style=\"display:inline-block\"><a href=\"" + HttpUtility.HtmlAttributeEncode(url) + "\" target=\"_blank\"><img src=\"" + HttpUtility.HtmlAttributeEncode(url) + "\" style=\"max-height:120px\"/></a><figcaption>" + HttpUtility.HtmlEncode(text) + "</figcaption></figure>");
            }
        }
    }

    // ---- persistence: saves the page/sort/filter state of the named grids through the storage provider ----
    public class PersistenceSetting { public PersistenceSetting() { } public PersistenceSetting(string controlID) { ControlID = controlID; } public string ControlID { get; set; } }
    [ParseChildren(true), PersistChildren(false)]
    public class RadPersistenceManager : RadWebControl
    {
        [PersistenceMode(PersistenceMode.InnerProperty)] public PersistenceFramework.PersistenceSettingsCollection PersistenceSettings { get; } = new PersistenceFramework.PersistenceSettingsCollection();
        public PersistenceFramework.IStateStorageProvider StorageProvider { get; set; }
        string Key { get { return Page.AppRelativeVirtualPath; } }
        IEnumerable<GridTableView> Views() { return PersistenceSettings.Select(s => NamingContainer.FindControl(s.ControlID) ?? Page.FindControl(s.ControlID)).OfType<RadGrid>().Select(g => g.MasterTableView); }
        public void SaveState()
        {
            var parts = Views().Select(v => string.Join("\u0001", new[] { v.CurrentPageIndex.ToString(), v.SortExpression ?? "", v.SortDescending ? "1" : "0" }
                .Concat(v.Columns.Select(c => c.UniqueName + "\u0002" + (v[c.UniqueName] ?? "")))));
            StorageProvider?.SaveStateToStorage(Key, string.Join("\u0003", parts));
        }
        public void LoadState()
        {
            string state = StorageProvider?.LoadStateFromStorage(Key);
            if (string.IsNullOrEmpty(state)) return;
            var parts = state.Split('\u0003');
            int n = 0;
            foreach (var v in Views())
            {
                if (n >= parts.Length) break;
                var f = parts[n++].Split('\u0001');
                v.CurrentPageIndex = int.Parse(f[0]); v.SortExpression = f[1] == "" ? null : f[1]; v.SortDescending = f[2] == "1";
                foreach (var kv in f.Skip(3).Select(x => x.Split('\u0002'))) v[kv[0]] = kv[1] == "" ? null : kv[1];
            }
        }
        protected override void Render(HtmlTextWriter writer) { }
    }

    // ---- context menu items (header menus, scheduler menus) ----
    [ParseChildren(true), PersistChildren(false)]
    public class RadMenuItem : WebControl
    {
        public RadMenuItem() { }
        public RadMenuItem(string text) { Text = text; }
        public RadMenuItem(string text, string navigateUrl) { Text = text; NavigateUrl = navigateUrl; }
        public string Text { get; set; }
        public string Value { get; set; }
        public string NavigateUrl { get; set; }
        public string ImageUrl { get; set; }
        public bool IsSeparator { get; set; }
        public RadMenuItemCollection Items { get; } = new RadMenuItemCollection();
    }
    public class RadMenuItemCollection : List<RadMenuItem> { }
    [ParseChildren(true), PersistChildren(false)]
    public class RadContextMenu : RadWebControl { [PersistenceMode(PersistenceMode.InnerProperty)] public RadMenuItemCollection Items { get; } = new RadMenuItemCollection(); }
}

namespace Telerik.Web.UI.AsyncUpload
{
    public enum MultipleFileSelection { Disabled, Automatic }
}

namespace Telerik.Web.UI.PersistenceFramework
{
    public class PersistenceSettingsCollection : List<PersistenceSetting> { }
}

namespace Telerik.Web.UI.SearchBox
{
    public class DropDownItem : Control, INamingContainer, IDataItemContainer
    {
        public object DataItem { get; set; }
        public string Text { get; set; }
        public string Value { get; set; }
        public int DataItemIndex { get; set; }
        public int DisplayIndex { get { return DataItemIndex; } }
    }
    public class DropDownSettings
    {
        public ITemplate HeaderTemplate { get; set; }
        [TemplateContainer(typeof(DropDownItem))] public ITemplate ItemTemplate { get; set; }
        public Unit Height { get; set; }
        public Unit Width { get; set; }
    }
}
