/*
 * Checkbox info-header column that always passes true, so its header shows the button.
 */
namespace peldeNia
{
    public class CheckboxColumnWithInfoIconHeader : CheckboxColumnWithInfoHeader
    {
        public CheckboxColumnWithInfoIconHeader():base(true)
        {
            
        }
    }
}
