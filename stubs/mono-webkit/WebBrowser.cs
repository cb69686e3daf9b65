// A plain stand-in browser engine, not a renderer. Mono's WebBrowser control loads it as the
// assembly mono-webkit when MONO_BROWSER_ENGINE=webkit. It holds one page, which is at once the
// engine's document and that document's root element; it shows the page's text, links and images
// in order inside the control, a line for each table row, and a click on a link loads it.
// It is C#, not Visual Basic, because Visual Basic cannot declare an event whose delegate returns a
// value (error BC31084), and IWebBrowser.CreateNewWindow is such an event.
using System;
using System.Drawing;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using Mono.WebBrowser;
using Mono.WebBrowser.DOM;

namespace Mono.WebKit
{
    public class WebBrowser : IWebBrowser, INavigation, IDocument, IElement
    {
        readonly FlowLayoutPanel view = new FlowLayoutPanel { Dock = DockStyle.Fill, AutoScroll = true, FlowDirection = FlowDirection.TopDown, WrapContents = false, BackColor = Color.White };
        Control host;
        string html = "";

        public event LoadStartedEventHandler LoadStarted;
        public event LoadCommitedEventHandler LoadCommited;
        public event LoadFinishedEventHandler LoadFinished;

        public string Url { get; private set; } = "about:blank";

        public bool Load(IntPtr handle, int width, int height)
        {
            host = Control.FromHandle(handle);
            host.Controls.Add(view);
            return true;
        }

        public IDocument Document => this;
        public IElement DocumentElement => this;
        public INavigation Navigation => this;

        // Setting the page's HTML shows it at about:blank, as DocumentText does on Windows.
        public string OuterHTML { get => html; set => Show(value, "about:blank"); }

        // A relative address such as "x" leads to "about:x", as from a page at about:blank.
        public void Go(string url) => Show("", url.Contains(":") ? url : "about:" + url);

        /// <summary>
        /// Go passes an empty page here, so moving to an address only sets Url and shows a blank
        /// view; a browser engine would fetch and display that address's content.
        /// </summary>
        void Show(string page, string uri)
        {
            var start = new LoadStartedEventArgs(uri, "");
            LoadStarted?.Invoke(this, start);
            if (start.Cancel) return;
            html = page;
            Url = uri;
            Render();
            LoadCommited?.Invoke(this, new LoadCommitedEventArgs(uri));
            LoadFinished?.Invoke(this, new LoadFinishedEventArgs(uri));
        }

        void Render()
        {
            view.SuspendLayout();
            while (view.Controls.Count > 0) view.Controls[0].Dispose();
            var line = NewLine();
            string href = null;
            // Style, script and title elements are removed along with their contents, so no script
            // runs and no style takes effect, unlike a browser engine, which runs scripts and
            // applies styles.
            string body = Regex.Replace(html, @"<(style|script|title)\b.*?</\1>", "", RegexOptions.Singleline | RegexOptions.IgnoreCase);
            foreach (Match part in Regex.Matches(body, @"<(/?)(\w+)([^>]*)>|[^<]+"))
            {
                string tag = part.Groups[2].Value.ToLower();
                bool closing = part.Groups[1].Value == "/";
                if (tag == "")
                {
                    string text = System.Web.HttpUtility.HtmlDecode(part.Value).Trim();
                    if (text != "") line.Controls.Add(NewText(text, href));
                }
                else if (tag == "a") href = closing ? null : Attribute(part.Value, "href");
                else if (tag == "img")
                {
                    // The src value is opened as a local file path, with backslashes turned into
                    // slashes. An image that fails to load is skipped silently, where a browser
                    // would fetch the address. This covers a missing src attribute, which makes
                    // Attribute throw, and a web address.
                    try { line.Controls.Add(new PictureBox { Image = Image.FromFile(Attribute(part.Value, "src").Replace('\\', '/')), SizeMode = PictureBoxSizeMode.Zoom, Size = new Size(160, 120) }); }
                    catch (System.Exception) { }
                }
                else if (tag == "tr" && closing) line = NewLine();
            }
            view.ResumeLayout();
        }

        FlowLayoutPanel NewLine()
        {
            var line = new FlowLayoutPanel { AutoSize = true };
            view.Controls.Add(line);
            return line;
        }

        Control NewText(string text, string href)
        {
            if (href == null) return new Label { Text = text, AutoSize = true };
            var link = new LinkLabel { Text = text, AutoSize = true };
            // The page is replaced once the click has been handled, not while the link handles it.
            link.LinkClicked += (s, e) => host.BeginInvoke(new Action(() => Go(href)));
            return link;
        }

        static string Attribute(string tag, string name) =>
            Regex.Match(tag, name + @"\s*=\s*(""([^""]*)""|'([^']*)'|([^\s>]+))", RegexOptions.IgnoreCase).Groups.Cast<Group>().Skip(2).First(g => g.Success).Value;

        // The members below are never called on this stand-in and do nothing.
        public event NodeEventHandler KeyDown, KeyPress, KeyUp, MouseClick, MouseDoubleClick, MouseDown, MouseEnter, MouseLeave, MouseMove, MouseUp, Click, DoubleClick, MouseOver, OnFocus, OnBlur;
        public event EventHandler Focus, LoadStopped;
        public event CreateNewWindowEventHandler CreateNewWindow;
        public event AlertEventHandler Alert;
        public event ProgressChangedEventHandler ProgressChanged;
        public event StatusChangedEventHandler StatusChanged;
        public event SecurityChangedEventHandler SecurityChanged;
        public event ContextMenuEventHandler ContextMenuShown;
        public event NavigationRequestedEventHandler NavigationRequested;
        public bool Initialized => true;
        public bool Offline { get; set; }
        public bool Disabled { get; set; }
        public bool CanGoBack => false;
        public bool CanGoForward => false;
        public int HistoryCount => 0;
        public IWindow Window => null;
        public string ActiveLinkColor { get; set; }
        public string Background { get; set; }
        public string BackColor { get; set; }
        public string Charset { get; set; }
        public string Cookie { get; set; }
        public string ForeColor { get; set; }
        public string LinkColor { get; set; }
        public string Title { get; set; }
        public string VisitedLinkColor { get; set; }
        public string Value { get; set; }
        public string InnerText { get; set; }
        public string InnerHTML { get; set; }
        public string OuterText { get; set; }
        public string Style { get; set; }
        public int ScrollLeft { get; set; }
        public int ScrollTop { get; set; }
        public int TabIndex { get; set; }
        public string Domain => null;
        public string LocalName => null;
        public string TagName => null;
        public int ClientWidth => 0;
        public int ClientHeight => 0;
        public int ScrollHeight => 0;
        public int ScrollWidth => 0;
        public int OffsetHeight => 0;
        public int OffsetWidth => 0;
        public int OffsetLeft => 0;
        public int OffsetTop => 0;
        public IElement Active => null;
        public IElement Body => null;
        public IElement OffsetParent => null;
        public IElementCollection Anchors => null;
        public IElementCollection Applets => null;
        public IElementCollection Forms => null;
        public IElementCollection Images => null;
        public IElementCollection Links => null;
        public IElementCollection All => null;
        public IElementCollection Children => null;
        public INode FirstChild => null;
        public INode LastChild => null;
        public INode Next => null;
        public INode Parent => null;
        public INode Previous => null;
        public IDocumentType DocType => null;
        public IDOMImplementation Implementation => null;
        public IStylesheetList Stylesheets => null;
        public IAttributeCollection Attributes => null;
        public INodeList ChildNodes => null;
        public IDocument Owner => null;
        public NodeType Type => NodeType.Document;
        public IntPtr AccessibleObject => IntPtr.Zero;
        public System.IO.Stream ContentStream => null;
        public void Shutdown() { }
        public void FocusIn(FocusOption focus) { }
        public void FocusOut() { }
        public void Activate() { }
        public void Deactivate() { }
        public void Resize(int width, int height) { }
        public void Render(byte[] data) { }
        public void Render(string data) { }
        public void Render(string data, string uri, string contentType) { }
        public void ExecuteScript(string script) { }
        public bool Back() => false;
        public bool Forward() => false;
        public void Home() { }
        public void Reload() { }
        public void Reload(ReloadOption option) { }
        public void Stop() { }
        public void Go(int offset) { }
        public void Go(int offset, bool relative) { }
        public void Go(string url, LoadFlags flags) => Go(url);
        public IAttribute CreateAttribute(string name) => null;
        public IElement CreateElement(string tagName) => null;
        public IElement GetElementById(string id) => null;
        public IElement GetElement(int x, int y) => null;
        public IElementCollection GetElementsByTagName(string name) => null;
        public void Write(string text) { }
        public string InvokeScript(string script) => null;
        public INode InsertBefore(INode newChild, INode refChild) => null;
        public INode ReplaceChild(INode newChild, INode oldChild) => null;
        public INode RemoveChild(INode child) => null;
        public INode AppendChild(INode child) => null;
        public IElement AppendChild(IElement child) => null;
        public void FireEvent(string eventName) { }
        public void AttachEventHandler(string eventName, EventHandler handler) { }
        public void DetachEventHandler(string eventName, EventHandler handler) { }
        public void AttachEventHandler(string eventName, Delegate handler) { }
        public void DetachEventHandler(string eventName, Delegate handler) { }
        public void Blur() { }
        void IElement.Focus() { }
        public bool HasAttribute(string name) => false;
        public string GetAttribute(string name) => null;
        public void ScrollIntoView(bool alignWithTop) { }
        public void SetAttribute(string name, string value) { }
    }
}
