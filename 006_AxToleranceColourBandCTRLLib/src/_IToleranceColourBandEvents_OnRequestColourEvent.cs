/*
 * Declares the OnRequestColour handler signature and its argument class, which carries an index
 * and a uint OLE colour as public fields.
 */
namespace AxToleranceColourBandCTRLLib
{


    public delegate void _IToleranceColourBandEvents_OnRequestColourEventHandler(object sender, _IToleranceColourBandEvents_OnRequestColourEvent e);
    

    /// <summary>
    ///Support class used to handle event arguments
    ///</summary>
    public class _IToleranceColourBandEvents_OnRequestColourEvent
    {
        
        public int arID;
        
        /// <summary>
        /// Public and writable, so handlers may change it.
        /// </summary>
        public uint clr;
        
        public _IToleranceColourBandEvents_OnRequestColourEvent(int arID, uint clr)
        {
            this.arID = arID;
            this.clr = clr;
        }
        
    }
    
}
