// Stand-in for the browser engine behind Mono's System.Windows.Forms.WebBrowser, which Debian's
// Mono lacks (its Gecko engine is not packaged, so the control falls back to a null engine that
// never completes a page). With MONO_BROWSER_ENGINE=webkit, Mono.WebBrowser's Manager loads the
// assembly named mono-webkit and creates Mono.WebKit.WebBrowser: this is that class. It is C#
// because Visual Basic cannot declare an event whose delegate returns a value, and
// IWebBrowser.CreateNewWindow is one.
//
// It lays out no page itself. Navigation.Go hands the URL to wkhtmltoimage (Debian's wkhtmltopdf
// package), which renders the whole page to a PNG, offscreen and without http_proxy. The control
// then paints that picture at 0,0, the body's scroll size is the picture's size, and LoadFinished
// follows on the UI thread, after Navigate has returned. about:blank is an empty page; a page that
// gives no picture has no body. An address that is no absolute URI is refused with new Uri's
// UriFormatException before anything is rendered or reported, as Mono's Navigate passes it on to
// the caller. Only what the control calls on that path does something; the other members do
// nothing or give null.
using System;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using Mono.WebBrowser;
using Mono.WebBrowser.DOM;

namespace Mono.WebKit
{
    public class WebBrowser : IWebBrowser
    {
        Control host;
        Bitmap page;
        PageDocument document;
        readonly PageNavigation navigation;

        public WebBrowser()
        {
            navigation = new PageNavigation(this);
        }

        public bool Load(IntPtr handle, int width, int height)
        {
            host = Control.FromHandle(handle);
            host.Paint += (sender, e) => { if (page != null) e.Graphics.DrawImage(page, new Rectangle(Point.Empty, page.Size)); };
            return true;
        }

        internal void Open(string url)
        {
            new Uri(url);
            page?.Dispose();
            page = null;
            var body = new PageElement(Size.Empty);
            if (url != "about:blank")
            {
                page = RenderPage(url);
                body = page == null ? null : new PageElement(page.Size);
            }
            document = new PageDocument(url, body);
            host.Invalidate();
            host.BeginInvoke((Action)(() => LoadFinished?.Invoke(this, new LoadFinishedEventArgs(url))));
        }

        static Bitmap RenderPage(string url)
        {
            string file = Path.GetTempFileName();
            var start = new ProcessStartInfo("wkhtmltoimage", "-q -f png \"" + url + "\" \"" + file + "\"") { UseShellExecute = false };
            start.EnvironmentVariables["QT_QPA_PLATFORM"] = "offscreen";
            start.EnvironmentVariables.Remove("http_proxy");
            using (var process = Process.Start(start)) process.WaitForExit();
            try
            {
                if (new FileInfo(file).Length == 0) return null;
                return new Bitmap(new MemoryStream(File.ReadAllBytes(file)));
            }
            finally
            {
                File.Delete(file);
            }
        }

        public IDocument Document => document;
        public INavigation Navigation => navigation;
        public bool Initialized => host != null;
        public bool Offline { get; set; }
        public IWindow Window => null;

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

        public event AlertEventHandler Alert;
        public event ContextMenuEventHandler ContextMenuShown;
        public event CreateNewWindowEventHandler CreateNewWindow;
        public event EventHandler Focus;
        public event NodeEventHandler KeyDown, KeyPress, KeyUp;
        public event LoadCommitedEventHandler LoadCommited;
        public event LoadFinishedEventHandler LoadFinished;
        public event LoadStartedEventHandler LoadStarted;
        public event NodeEventHandler MouseClick, MouseDoubleClick, MouseDown, MouseEnter, MouseLeave, MouseMove, MouseUp;
        public event NavigationRequestedEventHandler NavigationRequested;
        public event ProgressChangedEventHandler ProgressChanged;
        public event SecurityChangedEventHandler SecurityChanged;
        public event StatusChangedEventHandler StatusChanged;
    }

    // Go(url) opens a page; there is no history.
    public class PageNavigation : INavigation
    {
        readonly WebBrowser browser;

        public PageNavigation(WebBrowser browser)
        {
            this.browser = browser;
        }

        public void Go(string url) => browser.Open(url);
        public void Go(string url, LoadFlags flags) => browser.Open(url);

        public bool Back() => false;
        public bool Forward() => false;
        public void Go(int index) { }
        public void Go(int index, bool relative) { }
        public void Home() { }
        public void Reload() { }
        public void Reload(ReloadOption option) { }
        public void Stop() { }
        public bool CanGoBack => false;
        public bool CanGoForward => false;
        public int HistoryCount => 0;
    }

    // What a document and an element share; no node tree is kept.
    public abstract class PageNode : INode
    {
        public INode AppendChild(INode child) => null;
        public void AttachEventHandler(string eventName, Delegate handler) { }
        public void AttachEventHandler(string eventName, EventHandler handler) { }
        public void DetachEventHandler(string eventName, Delegate handler) { }
        public void DetachEventHandler(string eventName, EventHandler handler) { }
        public void FireEvent(string eventName) { }
        public INode InsertBefore(INode newChild, INode refChild) => null;
        public INode RemoveChild(INode child) => null;
        public INode ReplaceChild(INode newChild, INode oldChild) => null;
        public IntPtr AccessibleObject => IntPtr.Zero;
        public IAttributeCollection Attributes => null;
        public INodeList ChildNodes => null;
        public INode FirstChild => null;
        public INode LastChild => null;
        public string LocalName => null;
        public INode Next => null;
        public IDocument Owner => null;
        public INode Parent => null;
        public INode Previous => null;
        public NodeType Type => default(NodeType);
        public string Value { get; set; }
        public event NodeEventHandler Click, DoubleClick, KeyDown, KeyPress, KeyUp, MouseDown, MouseEnter,
            MouseLeave, MouseMove, MouseOver, MouseUp, OnBlur, OnFocus;
    }

    // A loaded page: its URL and its body (null when the page gave no picture).
    public class PageDocument : PageNode, IDocument
    {
        public PageDocument(string url, IElement body)
        {
            Url = url;
            Body = body;
        }

        public IElement Body { get; }
        public string Url { get; }

        public IAttribute CreateAttribute(string name) => null;
        public IElement CreateElement(string tagName) => null;
        public IElement GetElement(int x, int y) => null;
        public IElement GetElementById(string id) => null;
        public IElementCollection GetElementsByTagName(string id) => null;
        public string InvokeScript(string script) => null;
        public void Write(string text) { }
        public IElement Active => null;
        public string ActiveLinkColor { get; set; }
        public IElementCollection Anchors => null;
        public IElementCollection Applets => null;
        public string BackColor { get; set; }
        public string Background { get; set; }
        public string Charset { get; set; }
        public string Cookie { get; set; }
        public IDocumentType DocType => null;
        public IElement DocumentElement => null;
        public string Domain => null;
        public string ForeColor { get; set; }
        public IElementCollection Forms => null;
        public IElementCollection Images => null;
        public IDOMImplementation Implementation => null;
        public string LinkColor { get; set; }
        public IElementCollection Links => null;
        public IStylesheetList Stylesheets => null;
        public string Title { get; set; }
        public string VisitedLinkColor { get; set; }
        public IWindow Window => null;
        public event EventHandler LoadStopped;
    }

    // The page's body: its scroll rectangle is the rendered picture, from 0,0.
    public class PageElement : PageNode, IElement
    {
        readonly Size size;

        public PageElement(Size size)
        {
            this.size = size;
        }

        public int ScrollWidth => size.Width;
        public int ScrollHeight => size.Height;
        public int ScrollLeft { get => 0; set { } }
        public int ScrollTop { get => 0; set { } }

        public IElement AppendChild(IElement child) => null;
        public void Blur() { }
        public void Focus() { }
        public string GetAttribute(string name) => null;
        public IElementCollection GetElementsByTagName(string id) => null;
        public bool HasAttribute(string name) => false;
        public void ScrollIntoView(bool alignWithTop) { }
        public void SetAttribute(string name, string value) { }
        public IElementCollection All => null;
        public IElementCollection Children => null;
        public int ClientHeight => 0;
        public int ClientWidth => 0;
        public Stream ContentStream => null;
        public bool Disabled { get; set; }
        public string InnerHTML { get; set; }
        public string InnerText { get; set; }
        public int OffsetHeight => 0;
        public int OffsetLeft => 0;
        public IElement OffsetParent => null;
        public int OffsetTop => 0;
        public int OffsetWidth => 0;
        public string OuterHTML { get; set; }
        public string OuterText { get; set; }
        public string Style { get; set; }
        public int TabIndex { get; set; }
        public string TagName => null;
    }
}
