// Stand-in for a browser engine, not a renderer. Mono's WebBrowser control loads the assembly
// mono-webkit and creates Mono.WebKit.WebBrowser when MONO_BROWSER_ENGINE=webkit. Navigating fetches
// the address for real and shows its text as a browser shows a plain text page: a body whose
// InnerHTML is "<PRE>" & text & "</PRE>". The members the control never calls stay empty.
// It is C#, not Visual Basic: IWebBrowser's CreateNewWindow event has a delegate that returns a
// value, and Visual Basic cannot declare such an event (BC31084), so it cannot implement IWebBrowser.
using System;
using System.Net;
using System.Text;
using Mono.WebBrowser;
using Mono.WebBrowser.DOM;

#pragma warning disable 67

namespace Mono.WebKit
{
    /// <summary>
    /// Each call to Go(string) downloads the address synchronously and replaces the page, which
    /// Document then returns, so the three load events fire in order on the caller's thread. Load
    /// reports success without using the handle or size, Initialized is always true, and nothing is
    /// drawn.
    /// </summary>
    public class WebBrowser : IWebBrowser, INavigation
    {
        PlainTextPage page = new PlainTextPage("");

        public bool Load(IntPtr handle, int width, int height) { return true; }

        // Fetches url and raises the load events, so that the control's ReadyState is Complete when
        // Go returns. A failed fetch shows its message as the page, as a browser shows an error page.
        public void Go(string url)
        {
            LoadStarted?.Invoke(this, new LoadStartedEventArgs(url, ""));
            string text;
            try
            {
                using (var client = new WebClient { Encoding = Encoding.UTF8 })
                    text = client.DownloadString(url);
            }
            catch (WebException ex)
            {
                text = ex.Message;
            }
            page = new PlainTextPage(text);
            LoadCommited?.Invoke(this, new LoadCommitedEventArgs(url));
            LoadFinished?.Invoke(this, new LoadFinishedEventArgs(url));
        }

        public IDocument Document => page;
        public INavigation Navigation => this;
        public bool Initialized => true;
        public event LoadStartedEventHandler LoadStarted;
        public event LoadCommitedEventHandler LoadCommited;
        public event LoadFinishedEventHandler LoadFinished;

        public bool Offline { get; set; }
        public IWindow Window { get; }
        public event AlertEventHandler Alert;
        public event ContextMenuEventHandler ContextMenuShown;
        public event CreateNewWindowEventHandler CreateNewWindow;
        public event EventHandler Focus;
        public event NodeEventHandler KeyDown;
        public event NodeEventHandler KeyPress;
        public event NodeEventHandler KeyUp;
        public event NodeEventHandler MouseClick;
        public event NodeEventHandler MouseDoubleClick;
        public event NodeEventHandler MouseDown;
        public event NodeEventHandler MouseEnter;
        public event NodeEventHandler MouseLeave;
        public event NodeEventHandler MouseMove;
        public event NodeEventHandler MouseUp;
        public event NavigationRequestedEventHandler NavigationRequested;
        public event ProgressChangedEventHandler ProgressChanged;
        public event SecurityChangedEventHandler SecurityChanged;
        public event StatusChangedEventHandler StatusChanged;
        public void Activate() { }
        public void Deactivate() { }
        public void ExecuteScript(string script) { }
        public void FocusIn(FocusOption focus) { }
        public void FocusOut() { }
        public void Render(byte[] data) { }
        public void Render(string html) { }
        public void Render(string html, string uri, string contentType) { }
        public void Resize(int width, int height) { }
        public void Shutdown() { }
        public bool CanGoBack { get; }
        public bool CanGoForward { get; }
        public int HistoryCount { get; }
        /// <summary>
        /// No history is kept, so Back and Forward always return false, and the overloads of Go and
        /// Reload below do nothing, where a browser engine would navigate.
        /// </summary>
        public bool Back() { return false; }
        public bool Forward() { return false; }
        public void Go(int index) { }
        public void Go(int index, bool relative) { }
        public void Go(string url, LoadFlags flags) { }
        public void Home() { }
        public void Reload() { }
        public void Reload(ReloadOption option) { }
        public void Stop() { }
    }

    // The loaded page: the document and, as the control asks for Document.Body, its body element.
    class PlainTextPage : IDocument, IElement
    {
        readonly string text;

        public PlainTextPage(string text) { this.text = text; }

        public IElement Body => this;
        public IDocument Owner => this;
        /// <summary>
        /// The text goes in unescaped, so a &lt; or &amp; in the fetched text reads as markup,
        /// unlike a browser, which escapes these when it serializes a plain text page. The setter
        /// ignores its value, where a browser replaces the body's content.
        /// </summary>
        public string InnerHTML { get { return "<PRE>" + text + "</PRE>"; } set { } }

        public IElement Active { get; }
        public string ActiveLinkColor { get; set; }
        public IElementCollection Anchors { get; }
        public IElementCollection Applets { get; }
        public string BackColor { get; set; }
        public string Background { get; set; }
        public string Charset { get; set; }
        public string Cookie { get; set; }
        public IDocumentType DocType { get; }
        public IElement DocumentElement { get; }
        public string Domain { get; }
        public string ForeColor { get; set; }
        public IElementCollection Forms { get; }
        public IElementCollection Images { get; }
        public IDOMImplementation Implementation { get; }
        public string LinkColor { get; set; }
        public IElementCollection Links { get; }
        public IStylesheetList Stylesheets { get; }
        public string Title { get; set; }
        public string Url { get; }
        public string VisitedLinkColor { get; set; }
        public IWindow Window { get; }
        public event EventHandler LoadStopped;
        public IAttribute CreateAttribute(string name) { return null; }
        public IElement CreateElement(string tagName) { return null; }
        public IElement GetElement(int x, int y) { return null; }
        public IElement GetElementById(string id) { return null; }
        public IElementCollection GetElementsByTagName(string id) { return null; }
        public string InvokeScript(string script) { return null; }
        public void Write(string text) { }
        public IElementCollection All { get; }
        public IElementCollection Children { get; }
        public int ClientHeight { get; }
        public int ClientWidth { get; }
        public System.IO.Stream ContentStream { get; }
        public bool Disabled { get; set; }
        public string InnerText { get; set; }
        public int OffsetHeight { get; }
        public int OffsetLeft { get; }
        public IElement OffsetParent { get; }
        public int OffsetTop { get; }
        public int OffsetWidth { get; }
        public string OuterHTML { get; set; }
        public string OuterText { get; set; }
        public int ScrollHeight { get; }
        public int ScrollLeft { get; set; }
        public int ScrollTop { get; set; }
        public int ScrollWidth { get; }
        public string Style { get; set; }
        public int TabIndex { get; set; }
        public string TagName { get; }
        public IElement AppendChild(IElement child) { return null; }
        public void Blur() { }
        public void Focus() { }
        public string GetAttribute(string name) { return null; }
        public bool HasAttribute(string name) { return false; }
        public void ScrollIntoView(bool alignWithTop) { }
        public void SetAttribute(string name, string value) { }
        public IntPtr AccessibleObject { get; }
        public IAttributeCollection Attributes { get; }
        public INodeList ChildNodes { get; }
        public INode FirstChild { get; }
        public INode LastChild { get; }
        public string LocalName { get; }
        public INode Next { get; }
        public INode Parent { get; }
        public INode Previous { get; }
        public NodeType Type { get; }
        public string Value { get; set; }
        public event NodeEventHandler Click;
        public event NodeEventHandler DoubleClick;
        public event NodeEventHandler KeyDown;
        public event NodeEventHandler KeyPress;
        public event NodeEventHandler KeyUp;
        public event NodeEventHandler MouseDown;
        public event NodeEventHandler MouseEnter;
        public event NodeEventHandler MouseLeave;
        public event NodeEventHandler MouseMove;
        public event NodeEventHandler MouseOver;
        public event NodeEventHandler MouseUp;
        public event NodeEventHandler OnBlur;
        public event NodeEventHandler OnFocus;
        public INode AppendChild(INode child) { return null; }
        public void AttachEventHandler(string eventName, Delegate handler) { }
        public void AttachEventHandler(string eventName, EventHandler handler) { }
        public void DetachEventHandler(string eventName, Delegate handler) { }
        public void DetachEventHandler(string eventName, EventHandler handler) { }
        public void FireEvent(string eventName) { }
        public INode InsertBefore(INode newChild, INode refChild) { return null; }
        public INode RemoveChild(INode child) { return null; }
        public INode ReplaceChild(INode newChild, INode oldChild) { return null; }
    }
}
