using System.Drawing;
using System.Resources;

namespace VALMEREX.My.Resources
{
	/// <summary>The project's own resources (Resources.resx beside this file), as Form1.cs reads them.</summary>
	internal static class Resources
	{
		internal static Bitmap new_valmerex1
		{
			get
			{
				return (Bitmap)new ResourceManager("VALMEREX.Resources", typeof(Resources).Assembly).GetObject("new_valmerex1");
			}
		}
	}
}
