// Stand-in for Microsoft.Web.WebView2 (WinForms). The served package needs WebView2Loader.dll and the
// Edge runtime, which are Windows-only. This is a plain control: it renders nothing, and its
// CoreWebView2 keeps the last page it was given, so a run or a test can read what was shown.
using System.Drawing;
using System.Threading.Tasks;
using System.Windows.Forms;
using Microsoft.Web.WebView2.Core;

namespace Microsoft.Web.WebView2.Core
{
    public class CoreWebView2
    {
        public string LastPage { get; private set; }

        public void NavigateToString(string htmlContent) => LastPage = htmlContent;
    }
}

namespace Microsoft.Web.WebView2.WinForms
{
    public class WebView2 : Control, System.ComponentModel.ISupportInitialize
    {
        public CoreWebView2 CoreWebView2 { get; private set; }
        public bool AllowExternalDrop { get; set; }
        public object CreationProperties { get; set; }
        public Color DefaultBackgroundColor { get; set; }
        public double ZoomFactor { get; set; } = 1;

        public Task EnsureCoreWebView2Async()
        {
            if (CoreWebView2 == null) CoreWebView2 = new CoreWebView2();
            return Task.CompletedTask;
        }

        public void NavigateToString(string htmlContent)
        {
            EnsureCoreWebView2Async();
            CoreWebView2.NavigateToString(htmlContent);
        }

        public void BeginInit() { }

        public void EndInit() { }
    }
}
