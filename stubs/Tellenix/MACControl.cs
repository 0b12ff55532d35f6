// Replacement for the MAC address entry control (Tellenix.MACControl) of a library that cannot be
// had here: the address is typed as text, as in a text box.
namespace Tellenix.MACControl
{
    public class MACControl : System.Windows.Forms.TextBox
    {
    }
}
