using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;
using AxBrileRix;
using BrileRix;
using Xunit;

namespace AxBrileRix.Tests
{
    public class DockStudioTests
    {
        private static AxDockStudio ShowHost(Form host)
        {
            var dock = new AxDockStudio();
            ((System.ComponentModel.ISupportInitialize)dock).BeginInit();
            dock.Dock = DockStyle.Fill;
            dock.OcxState = null;
            host.Controls.Add(dock);
            ((System.ComponentModel.ISupportInitialize)dock).EndInit();
            host.Show();
            Application.DoEvents();
            return dock;
        }

        [Fact]
        public void DocksTwoWindowsAndADocumentAndRaisesShowHide()
        {
            using (var host = new Form())
            {
                AxDockStudio dock = ShowHost(host);
                var seen = new List<string>();
                dock.DockWindowShow += (s, e) => seen.Add("dock show " + e.dockWindow.Name);
                dock.DockWindowHide += (s, e) => seen.Add("dock hide " + e.dockWindow.Name);
                dock.DocumentWindowShow += (s, e) => seen.Add("doc show " + e.documentWindow.Tag);
                dock.DocumentWindowHide += (s, e) => seen.Add("doc hide " + e.documentWindow.Tag);
                dock.DocumentWindowActivate += (s, e) => seen.Add("doc activate " + e.documentWindow.Tag);
                var tasks = new Form();
                var help = new Form();
                DockWindowForm left = dock.DockWindows.AddForm("dsTasks", "Tasks", null, tasks);
                DockWindowForm right = dock.DockWindows.AddForm("dsHelp", "Help", null, help, false, DockWindowPositionConstants.dsxpDockWindowPositionRight);
                left.Visible = true;
                right.Visible = true;
                var page = new Form();
                DocumentWindowForm doc = dock.DocumentWindows.AddForm("Form1", "Hub", null, page);
                doc.Tag = "hub";
                doc.Visible = true;
                doc.Activate();
                Application.DoEvents();
                Assert.Same(tasks, dock.DockWindows["dsTasks"].Form);
                Assert.True(tasks.Visible && help.Visible && page.Visible);
                Assert.Equal(DockStyle.Left, tasks.Parent.Parent.Parent.Dock);
                Assert.Equal(DockStyle.Right, help.Parent.Parent.Parent.Dock);
                Assert.IsAssignableFrom<TabPage>(page.Parent);

                dock.DockWindows["dsHelp"].Visible = false;
                dock.DocumentWindows.DefaultFormBehaviour.AutoDeleteOnHide = false;
                doc.Visible = false;

                Assert.Equal(new[] { "dock show dsTasks", "dock show dsHelp", "doc show hub", "doc activate hub", "dock hide dsHelp", "doc hide hub" }, seen);
                Assert.False(help.Visible);
                Assert.Same(doc, dock.DocumentWindows["Form1"]);
            }
        }

        [Fact]
        public void HiddenDocumentIsDeletedAndItsFormClosedByDefault()
        {
            using (var host = new Form())
            {
                AxDockStudio dock = ShowHost(host);
                var page = new Form();
                bool closed = false;
                page.FormClosed += (s, e) => closed = true;
                DocumentWindowForm doc = dock.DocumentWindows.AddForm("Form1", "Hub", null, page, true);

                doc.Visible = false;

                Assert.True(closed);
                Assert.Throws<ArgumentException>(() => dock.DocumentWindows["Form1"]);
            }
        }

        [Fact]
        public void SavedLayoutLoadsBack()
        {
            string file = Path.Combine(Path.GetTempPath(), "layout-" + Guid.NewGuid().ToString("N") + ".lax");
            try
            {
                using (var host = new Form())
                {
                    AxDockStudio dock = ShowHost(host);
                    dock.DockWindows.AddForm("dsPortals", "Service View", null, new Form(), true, DockWindowPositionConstants.dsxpDockWindowPositionBottom);
                    dock.DockWindows.AddForm("dsSites", "Site Listing", null, new Form(), false);
                    dock.CtlLayout.SaveToFile(file);
                }
                using (var host = new Form())
                {
                    AxDockStudio dock = ShowHost(host);
                    var shown = new List<string>();
                    dock.DockWindowShow += (s, e) => shown.Add(e.dockWindow.Name);

                    dock.CtlLayout.LoadFromFile(file);

                    var names = new List<string>();
                    foreach (DockWindowForm window in dock.DockWindows) names.Add(window.Name);
                    Assert.Equal(new[] { "dsPortals", "dsSites" }, names);
                    Assert.True(dock.DockWindows["dsPortals"].Visible);
                    Assert.Equal("Service View", dock.DockWindows["dsPortals"].Caption);
                    Assert.Equal(DockWindowPositionConstants.dsxpDockWindowPositionBottom, dock.DockWindows["dsPortals"].get_RelativeDockPosition(0));
                    Assert.False(dock.DockWindows["dsSites"].Visible);
                    Assert.Equal(new[] { "dsPortals" }, shown);
                    Assert.Null(dock.DockWindows["dsSites"].Form);
                }
            }
            finally
            {
                File.Delete(file);
            }
        }
    }
}
