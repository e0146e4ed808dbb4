// Stand-in for the WindowsInput keyboard simulator (not served; it injects keys through user32). Only the members
// the program calls: the text is typed into the focused window through Windows Forms' SendKeys.
using System.Text;
using System.Windows.Forms;

namespace WindowsInput
{
    public class KeyboardSimulator
    {
        public KeyboardSimulator TextEntry(string text)
        {
            var keys = new StringBuilder();
            foreach (char c in text ?? string.Empty)
                keys.Append("+^%~(){}[]".IndexOf(c) >= 0 ? "{" + c + "}" : c.ToString());
            SendKeys.SendWait(keys.ToString());
            return this;
        }
    }

    public class InputSimulator
    {
        public KeyboardSimulator Keyboard { get; } = new KeyboardSimulator();
    }
}
