/*
 * Holds the pack URIs of the tree-view icons in a list that callers can read, or replace
 * wholesale, through one property.
 */
using System.Collections.Generic;
using System.Threading;

namespace ProFi.PartsList.Class
{
	internal class ImageSourceProvider
	{
		private IList<string> treeViewImageSources;

		private static Mutex locMutex = new Mutex();
		
		public ImageSourceProvider()
		{
			treeViewImageSources = new List<string>();

			// Paths are appended in a fixed order, so each icon keeps a stable index, from 0 for
			// the open folder to 4 for the selected position.
			treeViewImageSources.Add("/ProFi.PartsList;component/Images/Folder_open.ico");
			treeViewImageSources.Add("/ProFi.PartsList;component/Images/Component.ico");
			treeViewImageSources.Add("/ProFi.PartsList;component/Images/Component_Select.ico");
			treeViewImageSources.Add("/ProFi.PartsList;component/Images/Position.ico");
			treeViewImageSources.Add("/ProFi.PartsList;component/Images/Position_Select.ico");
		}

		public IList<string> TreeViewImageSources
		{
			get
			{
				return this.treeViewImageSources;
			}

			set
			{
				this.treeViewImageSources = value;
			}
		}
	}
}
