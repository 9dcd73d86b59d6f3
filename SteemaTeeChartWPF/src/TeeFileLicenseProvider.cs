/*
 * Locates and validates a signed license for a Chart. GetLicense(Type, object) picks the source:
 * in design mode, files named in a user environment variable; otherwise a manifest resource of the
 * entry assembly, loose files beside it, packed .resources files, or a Steema.TeeChart satellite
 * DLL. Every source ends in the Stream overload of GetLicense, which Base64-decodes the content to
 * XML and passes it to TeeLicenseReader.Read. Read checks an RSA SHA1 signature over the license
 * element, then the component name and the maintenance end date, and returns a TeeLicense or null.
 */
using Steema.TeeChart;
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Resources;
using System.Text;
using System.Xml;
using System.Xml.Linq;

namespace Steema.TeeChart.WPF
{
    class TeeLicense : ILicense
    {
        public string Type { get; set; }
        public string Name { get; set; }
        public string Version { get; set; }
        public string Licensee { get; set; }
    }

    class TeeLicenseReader
    {
        /// <summary>
        /// Returns null for a bad signature, a non-Chart request, an unlisted component or an ended
        /// maintenance date. Exceptions, such as from a missing element, propagate to GetLicense,
        /// which swallows them.
        /// </summary>
        internal static ILicense Read(XmlReader reader, Type type, object instance)
        {
            XElement x = XElement.Load(reader);

            // validate
            string xml = x.Element("license").ToString(SaveOptions.DisableFormatting);
            // The signed bytes are the license element serialized without formatting, so any
            // change to its content or attributes makes VerifyData fail.
            var xmlBytes = Encoding.UTF8.GetBytes(xml);

            var signature = Convert.FromBase64String(x.Element("signature").Element("signature-value").Value);
            var publicKey = Convert.FromBase64String(x.Element("signature").Element("public-key").Value);

            var rsa = new System.Security.Cryptography.RSACryptoServiceProvider();
            rsa.ImportCspBlob(publicKey);
            if (!rsa.VerifyData(xmlBytes, System.Security.Cryptography.CryptoConfig.MapNameToOID("SHA1"), signature))
                return null;

            // local license (so valid)
            if (type.Equals(typeof(Chart)) && (instance.GetType().Equals(typeof(Chart)) || (typeof(IChart).IsAssignableFrom(instance.GetType()))))
            {
                // The license must list a component whose name attribute equals Utils.Name,
                // ignoring case.
                if (!x.Element("license").Elements("component").Attributes("name").Any(a => a.Value.Equals(Utils.Name, StringComparison.CurrentCultureIgnoreCase)))
                    return null; // invalid

                var versionString = x.Element("license").Attribute("maintenance-end-date").Value;
                // The end date is read by position: four digits of year, then two of month, then
                // two of day. A shorter string throws, and GetLicense turns that into null.
                int yearM = Convert.ToInt32(versionString.Substring(0, 4));
                int monthM = Convert.ToInt32(versionString.Substring(4, 2));
                int dayM = Convert.ToInt32(versionString.Substring(6, 2));

                var dateM = new DateTime(yearM, monthM, dayM);

                // version date taken from the version number
                var versionNumbers = Utils.Version.Split('.');
                // Fields 1 to 3 of Utils.Version, split on dots, are read as year, month and day;
                // field 0 is ignored.
                yearM = Convert.ToInt32(versionNumbers[1]);
                monthM = Convert.ToInt32(versionNumbers[2]);
                dayM = Convert.ToInt32(versionNumbers[3]);

                // not maintained
                if (new DateTime(yearM, monthM, dayM) > dateM)
                    return null; // invalid

                // Name and Version come from the running library, while Type and Licensee come
                // from the product and customer elements.
                var license = new TeeLicense() { Name = Utils.Name, Version = Utils.Version };

                license.Type = x.Element("license").Element("product").Attribute("name").Value;
                license.Licensee = x.Element("license").Element("customer").Attribute("name").Value;

                return license; // valid
            }

            return null; // invalid
        }
    }       

    /// <summary>
    /// License Provider
    /// </summary>
    public class TeeFileLicenseProvider : ILicenseProvider
    {
        /// <summary>
        /// Names the user-level variable read in design mode; it must be set before GetLicense runs
        /// there, since a null name makes the lookup throw.
        /// </summary>
        internal static string LicenseFileEnvVariable { get; set; }

        public static void Init()
        {

        }
        
        static ILicense GetLicense(Stream stream, Type type, object instance)
        {
            XmlTextReader reader;

            // The stream holds one Base64 string. Disposing the StreamReader closes the stream, so
            // the decoded XML is kept in a StringReader first.
            using (StreamReader r = new StreamReader(stream))
            {
                string licText = r.ReadToEnd();
                byte[] licBytes = Convert.FromBase64String(licText);
                reader = new XmlTextReader(new StringReader(Encoding.UTF8.GetString(licBytes)));
            }

            reader.WhitespaceHandling = WhitespaceHandling.None;

            ILicense license = null;

            try
            {
                // Exceptions inside Read become null. Base64 errors above are outside this try and
                // still throw.
                license = TeeLicenseReader.Read(reader, type, instance);
            }
            catch
            {
            }

            return license;
        }

        static ILicense GetLicenseFromResource(string filename, Type type, object instance)
        {
            return GetLicenseFromResource(File.OpenRead(filename), type, instance);            
        }

        static ILicense GetLicenseFromResource(System.IO.Stream stream, Type type, object instance)
        {
            byte[] data = null;

            // The stream is read as a .resources container whose license.file entry holds the
            // payload.
            ResourceReader reader = new ResourceReader(stream);
            reader.GetResourceData("license.file", out string licType, out byte[] bytes);

            // The first four bytes of the entry are skipped, and the rest is passed on as Base64
            // license text.
            data = new byte[bytes.Length - 4];
            System.Array.Copy(bytes, 4, data, 0, data.Length);

            MemoryStream teeMs = new MemoryStream(data);
            teeMs.Position = 0;

            return GetLicense(teeMs, type, instance);
        }

        static ILicense GetLicenseFromSatelite(string teeDll, Type type, object instance)
        {
            // Loads the DLL by path and reads its embedded License.lic resource as a .resources
            // stream.
            Assembly dll = Assembly.LoadFile(teeDll);

            // Licensing specific
            Stream stream = dll.GetManifestResourceStream("Steema.TeeChart.Installer.Binaries.License.lic");

            return GetLicenseFromResource(stream, type, instance);
        }

        public ILicense GetLicense(Type type, object instance)
        {
            ILicense license = null;
            string licFn = null;

            IChart chart = instance as IChart;
            // Design mode only uses the files listed in the variable and never falls through to
            // the entry-assembly search.
            if (chart?.IsDesignMode == true)
            {
                string teeLicFile = Environment.GetEnvironmentVariable(LicenseFileEnvVariable, EnvironmentVariableTarget.User);
                if (teeLicFile != null)
                {
                    // more than 1 lic?
                    var lics = teeLicFile.Split(';');

                    for (int i = 0; i < lics.Length; i++)
                    {
                        licFn = lics[i];
                        if (File.Exists(licFn))
                        {
                            license = GetLicense(File.OpenRead(licFn), type, instance);
                            if (license != null)
                                break;
                        }
                    }
                }

                return license;
            }

            // licence file embedded in app compilation
            Assembly entry = EntryAssemblyAttribute.GetEntryAssembly();
            if (entry != null)
            {
                string[] manNames = entry.GetManifestResourceNames();

                Stream stream = null;

                // Self contained
                string teeLic = "TeeChart.lic";

                foreach (var manName in manNames)
                {
                    // Matching is by substring, so the first manifest name containing TeeChart.lic
                    // is used.
                    if (manName.Contains(teeLic))
                    {
                        stream = entry.GetManifestResourceStream(manName);
                        break;
                    }
                }

                if (stream == null)
                {
                    // This relative path resolves against the current working directory, which is
                    // checked before the entry assembly's directory.
                    if (File.Exists(teeLic))
                        return GetLicense(File.OpenRead(teeLic), type, instance);

                    var dir = Path.GetDirectoryName(entry.Location);

                    string fileLib = dir + Path.DirectorySeparatorChar + teeLic;

                    string libPath = dir + Path.DirectorySeparatorChar + "Lib" + Path.DirectorySeparatorChar + teeLic;

                    string netPath = dir + Path.DirectorySeparatorChar + "Lib" + Path.DirectorySeparatorChar + "net8.0" + Path.DirectorySeparatorChar + teeLic;

                    // Same dir
                    if (File.Exists(dir + Path.DirectorySeparatorChar + teeLic))
                        return GetLicense(File.OpenRead(dir + Path.DirectorySeparatorChar + teeLic), type, instance);

                    if (File.Exists(fileLib))
                        return GetLicenseFromResource(fileLib, type, instance);

                    // Files under Lib are read as .resources containers, not as plain Base64 text.
                    if (File.Exists(libPath))
                        return GetLicenseFromResource(libPath, type, instance);

                    if (File.Exists(netPath))
                        return GetLicenseFromResource(netPath, type, instance);

                    // As a last resort, the first DLL in the entry directory whose name starts
                    // with Steema.TeeChart is tried. The search stops there even if it yields no
                    // license.
                    var files = Directory.GetFiles(dir, "*.dll");

                    for (int i = 0; i < files.Length; i++)
                    {
                        var file = files[i];
                        if (Path.GetFileName(file).StartsWith("Steema.TeeChart"))
                        {
                            license = GetLicenseFromSatelite(file, type, instance);
                            break;
                        }
                    }
                }
                else
                {
                    license = GetLicense(stream, type, instance);
                }
            }

            return license;
        }
    }
}
