/*
 * Checks that the splash screen labels show the program's title and version, and that
 * ListViewAssemblyComparer sorts the program's own and the maker's items ahead of the rest.
 */
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace TachoFileViewer.Classes.Tests
{
    public class SplashScreenTests
    {
        [Fact]
        public void ShowsTheProgramsTitleAndVersion()
        {
            using (var splash = new SplashScreen())
            {
                // Passing true makes Find search nested containers too. The title's matches come
                // first, then the version's, which is the order the expected array assumes.
                var labels = splash.Controls.Find("applicationTitle", true).Concat(splash.Controls.Find("version", true));
                Assert.Equal(new[] { "TachoFileViewer", "Version 1.0.0.0" }, labels.Select(label => label.Text));
                // The title measures its text in its font, as it does to paint; a disposed font throws.
                Assert.True(labels.First().PreferredSize.Width > 0);
            }
        }

        [Fact]
        public void ListViewAssemblyComparerPutsTheProgramsAndMakersItemsFirst()
        {
            var items = new[] { "Zeta", "Valnenix.MessageBox", "Alpha", "TachoFileViewer" }.Select(text => new ListViewItem(text)).ToArray();
            // The input is shuffled so the expected order can come only from the comparer: the
            // program first, the maker's library next, then the rest in alphabetical order.
            System.Array.Sort(items, new ListViewAssemblyComparer());
            Assert.Equal(new[] { "TachoFileViewer", "Valnenix.MessageBox", "Alpha", "Zeta" }, items.Select(item => item.Text));
        }
    }
}
