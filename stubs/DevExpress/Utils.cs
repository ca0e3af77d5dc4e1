// Stand-in for the DevExpress utilities (DevExpress.Utils): tooltip controller and the appearance
// settings that 001 sets on the tree grid.
using System.ComponentModel;
using System.Drawing;

namespace DevExpress.Utils
{
    /// <summary>
    /// The tooltip controller only stores Active and never shows a tooltip, unlike the DevExpress
    /// controller.
    /// </summary>
    public enum HorzAlignment { Default, Near, Center, Far }

    public class ToolTipController : Component
    {
        public ToolTipController()
        {
        }

        public ToolTipController(IContainer container)
        {
            container.Add(this);
        }

        public bool Active { get; set; } = true;
    }

    public class AppearanceOptions
    {
        public bool UseBackColor { get; set; }
    }

    public class TextOptions
    {
        public HorzAlignment HAlignment { get; set; }
    }

    public class AppearanceObject
    {
        public Color BackColor { get; set; }
        public Color ForeColor { get; set; }
        public Font Font { get; set; }
        public AppearanceOptions Options { get; } = new AppearanceOptions();
        public TextOptions TextOptions { get; } = new TextOptions();
    }
}
