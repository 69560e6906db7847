/*
 * Text info-header column that always passes true, so its header shows the button.
 */
namespace peldeNia
{
    public class ColumnWithInfoButtonHeader : ColumnWithInfoHeader
    {
        public ColumnWithInfoButtonHeader():base(true)
        {
            
        }
    }
}
