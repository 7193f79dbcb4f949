/*
 * Code-behind for a XAML resource; its constructor only loads the markup.
 */
using System.Windows.Controls;

namespace Canon.Resources
{
    public partial class WPFOTWStyles
    {
        public WPFOTWStyles()
        {
            InitializeComponent();
        }
    }
}
