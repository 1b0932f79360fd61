/*
 * Checks license keys against a company list embedded in the assembly, keeps the licenses a user
 * has entered, and works out how many days remain before the program expires. Each lookup reads
 * the embedded lines and matches them against a pattern of four semicolon-separated fields whose
 * third field holds a hash. A typed key is hashed with MD5 first, while stored settings already
 * hold the hash. The constructor restores licenses from a program key or from the settings file
 * and then derives the remaining days. Persist writes the selection and the list back as hashes.
 */
namespace BrariTor.Services
{
  using System;
  using System.Collections.Generic;
  using System.ComponentModel.Design;
  using System.IO;
  using System.Linq;
  using System.Reflection;
  using System.Resources;
  using System.Security.Cryptography;
  using System.Text;
  using System.Text.RegularExpressions;
  using System.Xml.Linq;
  using SellaVia;
  using SellaVia.Common;
  using SellaVia.Data;
  using BrariTor.License;
  using IService = SellaVia.Common.IService;

  /// <summary>
  ///   Licence service.
  /// </summary>
  internal class LicenseService : ILicenseService, IDelayLoadService
  {
    /// <summary>
    /// Licenses must exist before Restore adds to it, and the default Expiration must be set before
    /// SetRemainingTime may replace it.
    /// </summary>
    public LicenseService()
    {
      Expiration = new DateTime(2025, 2, 28);
      IsValid = false;
      Licenses = new List<ILicense>();
      Restore();
      SetRemainingTime();
    }

    #region ILicenseService Members

    /// <summary>
    ///   Returns the service's name.
    /// </summary>
    public string Name
    {
      get
      {
        return GetType().FullName;
      }
    }

    /// <summary>
    ///   Indicator if the license is valid.
    /// </summary>
    public bool IsValid { get; private set; }

    public List<ILicense> Licenses { get; private set; }

    /// <summary>
    ///   Selected License
    /// </summary>
    public ILicense SelectedLicense
    {
      get
      {
        return selectedLicense;
      }
      set
      {
        if (selectedLicense != value)
        {
          selectedLicense = value;
          // Duplicates are judged by Company, not by reference, so a second license for an already
          // listed company becomes selected but is not added. Selecting null leaves the list
          // unchanged.
          if (selectedLicense != null && !Licenses.Where(n => n.Company == selectedLicense.Company).Any())
          {
            Licenses.Add(selectedLicense);
          }
        }
      }
    }

    /// <summary>
    ///   Returns a date and time that the license expires.
    /// </summary>
    public DateTime Expiration { get; private set; }

    public int RemainingTime { get; private set; }

    /// <summary>
    ///   Not used.
    /// </summary>
    public void OnContainerLoadFinished(IServiceProvider container)
    {
    }

    /// <summary>
    ///   Returns the license to the specified key, or null if the key is not valid.
    /// </summary>
    public ILicense CheckKey(string key)
    {
      // The key is hashed before comparison, so callers pass the plain key, not its hash.
      return GetLicenseToKey(key);
    }
    #endregion

    private ILicense selectedLicense;

    /// <summary>
    ///   Reads the embedded resource text file.
    /// </summary>
    /// <returns>
    ///   All lines of the embedded textfile.
    ///   == The company list.
    /// </returns>
    private List<string> ReadEmbeddedResourceTextfile()
    {
      var text = new List<string>();

      var assembly = Assembly.GetExecutingAssembly();
      const string EmbeddedResourceFile = "BrariTor.Project.License.Companies.txt";

      using (var resourceStream = assembly.GetManifestResourceStream(EmbeddedResourceFile))
      {
        using (var sr = new StreamReader(resourceStream, Encoding.Default))
        {
          string line;

          while ((line = sr.ReadLine()) != null)
          {
            text.Add(line);
          }
          // Blank lines are dropped here so they never reach the field pattern.
          text = text.Where(n => n.Length > 0).ToList();
        }
      }

      return text;
    }

    /// <summary>
    ///   Encodes the text to hash and returns it.
    /// </summary>
    /// <param name="TextToHash">The text to hash.</param>
    /// <returns>
    ///   The hash text.
    /// </returns>
    public string GetMD5Hash(string TextToHash)
    {
      if (TextToHash == null || TextToHash.Length == 0)
      {
        return string.Empty;
      }
      var md5Prov = new MD5CryptoServiceProvider();
      var bytes = Encoding.Default.GetBytes(TextToHash);
      // BitConverter.ToString gives uppercase hex pairs joined by hyphens, so 16 bytes become 47
      // characters; the third field of the embedded file must use this exact form.
      // Encoding.Default follows the system code page, so keys with non-ASCII characters can hash
      // differently on other systems.
      return BitConverter.ToString(md5Prov.ComputeHash(bytes));
    }

    /// <summary>
    ///   Returns the License, that mach to the key.
    /// </summary>
    /// <param name="key">The key.</param>
    /// <returns>The license to the specified key.</returns>
    private ILicense GetLicenseToKey(string key)
    {
      var hash = GetMD5Hash(key);
      var textToCheck = ReadEmbeddedResourceTextfile();
      Match match = null;

      // The Where lambda stores its match in the shared variable, and Select reads it back. This
      // works because the query runs lazily one line at a time and FirstOrDefault stops at the
      // first hit. Group 1 becomes the logo number, group 2 the company, group 3 is the hash and
      // group 4 the address.
      return textToCheck.Where(n =>
                {
                  match = Regex.Match(n, @"(\d*);(\"".*\""|[^;]*);(\"".*\""|[^;]*);(\"".*\""|[^;]*)");
                  return match.Success && match.Groups[3].Value.ToString() == hash;
                })
              .Select(n => new License(Convert.ToInt32(match.Groups[1].Value), match.Groups[2].Value, match.Groups[4].Value)).FirstOrDefault();
    }
    /// <summary>
    ///   Returns the License, that mach to the specified hash.
    /// </summary>
    /// <param name="hashText">The hash.</param>
    /// <returns>The license to the specified hash.</returns>
    private ILicense GetLicenseToHash(string hashText)
    {
      // Same lookup as GetLicenseToKey, but the input is already a hash, as stored in the
      // settings.
      var hash = hashText;
      var textToCheck = ReadEmbeddedResourceTextfile();

      Match match = null;

      return textToCheck.Where(n =>
                {
                  match = Regex.Match(n, @"(\d*);(\"".*\""|[^;]*);(\"".*\""|[^;]*);(\"".*\""|[^;]*)");
                  return match.Success && match.Groups[3].Value.ToString() == hash;
                })
              .Select(n => new License(Convert.ToInt32(match.Groups[1].Value), match.Groups[2].Value, match.Groups[4].Value)).FirstOrDefault();
    }

    private string GetHashFromLicense(ILicense license)
    {
      if (license == null)
      {
        return string.Empty;
      }
      var textToCheck = ReadEmbeddedResourceTextfile();

      Match match = null;

      // Reverse lookup by company name. It yields null when no line names the company, which
      // applies to the "NoName" placeholder unless the file lists it.
      return textToCheck.Where(n =>
                {
                  match = Regex.Match(n, @"(\d*);(\"".*\""|[^;]*);(\"".*\""|[^;]*);(\"".*\""|[^;]*)");
                  return match.Success && license.Company == match.Groups[2].Value.ToString();
                })
              .Select(n => match.Groups[3].Value).FirstOrDefault();
    }
    /// <summary>
    ///   Persists the license informations to xml file.
    /// </summary>
    public void Persist()
    {
      // The section is cleared first so entries from a longer earlier list do not remain. Entries
      // are numbered from 1, giving License_1, License_2 and so on.
      Setting.Delete("Licenses", "");
      Setting.SetValue<string>("Licenses", "SelectedLicense", GetHashFromLicense(SelectedLicense));
      for (int i = 0; i < Licenses.Count; i ++)
      {
        Setting.SetValue<string>("Licenses", string.Format("License_{0}", i + 1), GetHashFromLicense(Licenses[i]));
      }
    }

    /// <summary>
    ///   Restores the license informations from xml file.
    /// </summary>
    private void Restore()
    {
      ILicense license;
      // A non-empty program key takes precedence, and the settings file is then not read. If the
      // key matches nothing, selectedLicense stays null.
      if (!string.IsNullOrEmpty(ProgramProperties.Key))
      {
        RestoreFromKey();
        return;
      }

      // The settings path is read from a private static field of Setting by reflection. A null
      // value gives an empty name, which File.Exists rejects, so the placeholder license is used.
      FieldInfo m_FileName = typeof(Setting).GetField("m_FileName", BindingFlags.Static | BindingFlags.NonPublic);
      string fileName = (m_FileName.GetValue(null) != null) ? m_FileName.GetValue(null).ToString() : string.Empty;

      if (!File.Exists(fileName))
      {
        selectedLicense = new License(0, "NoName", string.Empty);
        return;
      }

      IEnumerable<XElement> xmlElements = XDocument.Load(fileName).Descendants("Licenses").Select(simpleItem => simpleItem);
      foreach (var element in xmlElements)
      {
        foreach (var licens in element.Elements())
        {
          // SelectedLicense does not fit this pattern, so only numbered entries fill the list.
          // Each value is fetched by name through Setting rather than from the XElement.
          if (Regex.IsMatch(licens.Name.LocalName, @"License_\d*"))
          {
            license = GetLicenseToHash(Setting.GetValue<string>("Licenses", licens.Name.LocalName, string.Empty));
            if (license != null)
            {
              Licenses.Add(license);
            }
          }
        }
      }
      license = GetLicenseToHash(Setting.GetValue<string>("Licenses", "SelectedLicense", string.Empty));
      // The selection is taken from the restored list by company, so it is the same instance as
      // the list entry. A stored hash whose company is not in the list falls back to the
      // placeholder.
      selectedLicense = (license != null) ? Licenses.Where(n => n.Company == license.Company).FirstOrDefault() : null;
      if (selectedLicense == null)
      {
        selectedLicense = new License(0, "NoName", string.Empty);
      }
    }

    private void RestoreFromKey()
    {
      ILicense license = GetLicenseToHash(ProgramProperties.Key);
      if (license != null)
      {
        Licenses.Add(license);
        selectedLicense = license;
      }
    }

    private void SetRemainingTime()
    {
      Version preVersion;
      // A stored expiration is used only when the saved version equals the running assembly's
      // version. On a version change it is deleted, so the default applies.
      if (Version.TryParse(Setting.GetValue<string>("Programm", "Version", string.Empty), out preVersion))
      {
        if (preVersion.Equals(Assembly.GetEntryAssembly().GetName().Version))
        {
          if (Setting.GetValue<string>("Programm", "Expiration", string.Empty).Length > 0)
          {
            DateTime value;
            if (DateTime.TryParse(Setting.GetValue<string>("Programm", "Expiration", string.Empty), out value))
            {
              Expiration = value;
            }
            else
            {
              // An unparseable value, such as the "-" written below, yields yesterday, so the
              // program stays expired.
              Expiration = DateTime.Today.AddDays(-1);
            }
          }
        }
        else
        {
          Setting.Delete("Programm", "Expiration");
        }
      }

      // Examples: an expiration of tomorrow gives 1, today gives 0 and yesterday gives -1. A
      // negative result stores "-", which later falls into the unparseable case.
      RemainingTime = (Expiration - DateTime.Today).Days;
      if (RemainingTime < 0)
      {
        Setting.SetValue("Programm", "Expiration", "-");
      }
    }
  }

  /// <summary>
  /// Each call builds a new LicenseService, which restores its state from scratch.
  /// </summary>
  public class LicenseServiceFactory : IServiceFactory
  {
    public IService CreateService()
    {
      return new LicenseService();
    }
  }

}
