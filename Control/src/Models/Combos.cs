/*
 * A plain data holder of two strings with no logic of its own.
 */
namespace Control.Models
{
    public class Combos
    {
        public string IdCombo { get; set; }
        public string DescCombo { get; set; }
    }
}
