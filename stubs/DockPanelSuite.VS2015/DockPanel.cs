// Stand-in for the DockPanel members that NEOcontrol's MainForm uses and DockPanelSuite 3.1.1 lacks:
// ParamString (a text kept inside the layout XML) and ShowTabList. Own code on the real 3.1.1 core.
// The class sits in the NEOcontrol namespace, so MainForm's `DockPanel` finds it before the
// WeifenLuo.WinFormsUI.Docking.DockPanel that its Imports names.
using System.IO;
using System.Text;
using System.Xml;
using WeifenLuo.WinFormsUI.Docking;

namespace NEOcontrol
{
    /// <summary>
    /// A DockPanel whose layout XML also carries <see cref="ParamString"/>: SaveAsXml writes it as the
    /// ParamString attribute of the root DockPanel element and LoadFromXml reads it back.
    /// </summary>
    public class DockPanel : WeifenLuo.WinFormsUI.Docking.DockPanel
    {
        private const string ParamStringAttribute = "ParamString";
        private bool showTabList = true;

        /// <summary>Free text stored with the layout (MainForm keeps its layout parameters JSON here).</summary>
        public string ParamString { get; set; }

        /// <summary>Whether document tab strips show the button that lists their tabs.</summary>
        public bool ShowTabList
        {
            get { return showTabList; }
            set
            {
                if (showTabList == value)
                    return;
                showTabList = value;
                foreach (DockPane pane in Panes)
                    pane.TabStripControl?.Invalidate();
            }
        }

        /// <summary>
        /// Whether the user may drag panes to dock them. The core refuses True under Mono, where it has no
        /// drag docking; there the setting stays False instead of throwing.
        /// </summary>
        public new bool AllowEndUserDocking
        {
            get { return base.AllowEndUserDocking; }
            set { base.AllowEndUserDocking = value && !Win32Helper.IsRunningOnMono; }
        }

        /// <summary>Whether panes may be docked inside other panes; stays False under Mono as above.</summary>
        public new bool AllowEndUserNestedDocking
        {
            get { return base.AllowEndUserNestedDocking; }
            set { base.AllowEndUserNestedDocking = value && !Win32Helper.IsRunningOnMono; }
        }

        /// <summary>Saves the layout as the core does, with ParamString on the root element.</summary>
        public new void SaveAsXml(string fileName)
        {
            var document = new XmlDocument();
            using (var layout = new MemoryStream())
            {
                base.SaveAsXml(layout, Encoding.Unicode, true);
                layout.Position = 0;
                document.Load(layout);
            }
            if (ParamString != null)
                document.DocumentElement.SetAttribute(ParamStringAttribute, ParamString);

            var settings = new XmlWriterSettings { Encoding = Encoding.Unicode, Indent = true };
            using (var writer = XmlWriter.Create(fileName, settings))
                document.Save(writer);
        }

        /// <summary>
        /// Loads the layout as the core does; once it has loaded, ParamString holds the text stored in
        /// the file (Nothing when the file has none).
        /// </summary>
        public new void LoadFromXml(string fileName, DeserializeDockContent deserializeContent)
        {
            string paramString = null;
            using (var reader = XmlReader.Create(fileName))
            {
                if (reader.MoveToContent() == XmlNodeType.Element)
                    paramString = reader.GetAttribute(ParamStringAttribute);
            }
            base.LoadFromXml(fileName, deserializeContent);
            ParamString = paramString;
        }
    }
}
