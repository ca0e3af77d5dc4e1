// Stand-in for the Neodynamic label printing SDK (Neodynamic.SDK.Printing): only the two types that
// 001's INeoDynamicUC names. Nothing in the repo implements or calls that interface.
namespace Neodynamic.SDK.Printing
{
    public class PrinterSettings
    {
    }

    public enum PrintOrientation
    {
        Portrait,
        Landscape
    }
}
