/*
 * Holds an unchangeable country choice made of a culture, its display text and its image; the
 * culture's name is copied out at construction, so a null culture fails there.
 */
using System.Globalization;
using System.Windows.Media;

namespace ProFi.Windows.ViewModels
{
  public class Country
  {
    private ImageSource imageSource;
    private string text;
    private string culture = string.Empty;
    private CultureInfo cultureInfo;

    public Country(CultureInfo cultureInfo, string text, ImageSource imageSource)
    {
      this.cultureInfo = cultureInfo;
      culture = cultureInfo.Name;
      this.text = text;
      this.imageSource = imageSource;
    }

    public string Culture
    {
      get { return culture; }
    }

    public CultureInfo CultureInfo
    {
      get
      {
        return cultureInfo;
      }
    }

    public ImageSource ImageSource
    {
      get { return imageSource; }
    }

    public string Text
    {
      get { return text; }
    }

  }
}
