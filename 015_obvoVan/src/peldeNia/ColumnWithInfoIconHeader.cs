/*
 * Text info-header column that always passes false, so its header shows the picture box.
 */
namespace peldeNia
{
    public class ColumnWithInfoIconHeader : ColumnWithInfoHeader
    {
        public ColumnWithInfoIconHeader():base(false)
        {
            
        }
    }
}
