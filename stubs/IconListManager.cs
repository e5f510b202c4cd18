// Stand-in for the outside Etier.IconHelper library, which no package registry serves. It holds
// only the constructor that Project.Load calls and keeps the two image lists it is handed.
using System.Windows.Forms;

namespace Etier.IconHelper
{
    public class IconListManager
    {
        #region Private Member Variables
        private ImageList _smallImageList;
        private ImageList _largeImageList;
        #endregion

        public IconListManager(ImageList smallImageList, ImageList largeImageList)
        {
            this._smallImageList = smallImageList;
            this._largeImageList = largeImageList;
        }
    }
}
