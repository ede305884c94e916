// Stand-in for the grid component's workbook control: a tab control whose pages hold sheets.
using System.Windows.Forms;

namespace GrapeCity.Win.ElTabelle
{
    public class WorkBook : TabControl
    {
    }
}
