// Replacement for the IP address entry control (Tellenix.IPControl) of a library that cannot be
// had here: the address is typed as text, as in a text box.
namespace Tellenix.IPControl
{
    public class IPControl : System.Windows.Forms.TextBox
    {
    }
}
