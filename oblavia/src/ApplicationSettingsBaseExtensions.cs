using System;
using System.Linq;
using System.ComponentModel;
using System.Configuration;
using System.IO;
using System.Xml;
using System.Reflection;

namespace oblavia
{
    public static class ApplicationSettingsBaseExtensions
    {
        /// <summary>
        /// Mono does not support user scoped settings. This is a hack to make it work.
        /// </summary>
        /// <param name="settings">The settings to save.</param>
		public static void SaveMono (this ApplicationSettingsBase settings)
		{
            // The full type name is used both as the section name and as the XML element name.
            Type settingsType = settings.GetType();
            // Get the path to the user.config file
			Type localFileSettingsProvider = typeof(LocalFileSettingsProvider);
			// Uses reflection on private framework members to find the user.config path; it throws
			// if those members are not present in the running runtime.
			FieldInfo fieldInfo = localFileSettingsProvider.GetField("impl", BindingFlags.Instance | BindingFlags.NonPublic);
			object impl = fieldInfo.GetValue(settings.Providers["LocalFileSettingsProvider"]);
			Type impType = impl.GetType();
			PropertyInfo propertyInfo = impType.GetProperty("UserLocalPath", BindingFlags.Public | BindingFlags.Static);
			string userPath = (string)propertyInfo.GetValue(impType, null);
			userPath = Path.Combine(userPath, "user.config");
			
			XmlDocument xmlDoc = new XmlDocument();
			FileStream fs = null;
			// If the file exists, load it
			if (File.Exists(userPath)) {
				// The stream stays open, with others allowed only to read, until the document is
				// written back.
				fs = new FileStream(userPath, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.Read);
				xmlDoc.Load(fs);
			}
			else {
				// create the file if it doesn't exist
				if (!Directory.Exists(Directory.GetParent(userPath).FullName)) {
					Directory.CreateDirectory(Directory.GetParent(userPath).FullName);
				}
				fs = new FileStream(userPath, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.Read);
			}
			
			// make sure we have the basic file structure required
			if (xmlDoc.FirstChild == null)
				CreateConfigSkeleton(xmlDoc);
			
			// add the app config section
			XmlNode configSections = xmlDoc.SelectSingleNode("/configuration/configSections/sectionGroup");
			if (configSections.SelectSingleNode("section[@name=\"" + settingsType.FullName + "\"]") == null)
				AppendSectionGroup(xmlDoc, configSections, settings);
			
			// add the section .config
			XmlNode userSettings = xmlDoc.SelectSingleNode("/configuration/userSettings");
			if (userSettings.SelectSingleNode(settingsType.FullName) == null)
				AppendSettingsXml(xmlDoc, userSettings, settings);
			
			// add and edit setting values
			XmlNode configuration = userSettings.SelectSingleNode(settingsType.FullName);
			
			foreach (SettingsProperty settingsProperty in settings.Properties) {
				// Application-scoped properties are skipped, so only user-scoped values are
				// written.
				if (settingsProperty.Attributes.Contains(typeof(UserScopedSettingAttribute))) {
					XmlNode node = configuration.SelectSingleNode("setting[@name=\"" + settingsProperty.Name + "\"]");
					
					if (node == null) {
						node = xmlDoc.CreateElement("setting");
						
						XmlAttribute attr1 = xmlDoc.CreateAttribute("name");
						attr1.Value = settingsProperty.Name;
						XmlAttribute attr2 = xmlDoc.CreateAttribute("serializeAs");
						attr2.Value = "String";
						
						XmlElement val = xmlDoc.CreateElement("value");
						node.AppendChild(val);
						node.Attributes.Append(attr1);
						node.Attributes.Append(attr2);
						configuration.AppendChild(node);
					}
					
					string name = node.Attributes["name"].Value;
					PropertyInfo pi = settingsType.GetProperty(name, BindingFlags.Public | BindingFlags.Instance);
					
					if (pi != null) {
						object val = pi.GetValue(settings, null);
						if (val == null) {
							// A null value is saved as an empty value element so that the setting
							// node still exists.
							node["value"].InnerText = string.Empty;
						}
						else {
							var converter = TypeDescriptor.GetConverter(val);
							if (converter.CanConvertTo(typeof(string))) {
								node["value"].InnerText = (string)converter.ConvertTo(val, typeof(string));
							}
							else {
								node["value"].InnerText = val.ToString();
							}
						}
					}
				}
			}
			// now stuff it all back
			fs.SetLength(0);
			xmlDoc.Save(fs);
			fs.Close();
		}
		
		private static void CreateConfigSkeleton (XmlDocument xmlDoc)
		{
			// This is rough, but it should be "good enough."
			// creates the following document in our file:
			//<?xml version="1.0" encoding="utf-8"?>
			//<configuration>
			//  <configSections>
			//    <sectionGroup name="userSettings" type="System.Configuration.UserSettingsGroup, System, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089">
			//    </sectionGroup>
			//  </configSections>
			//  <userSettings>
			//  </userSettings>
			//</configuration>
			
			// <?xml version="1.0" encoding="utf-8"?>
			xmlDoc.AppendChild(xmlDoc.CreateXmlDeclaration("1.0", "utf-8", string.Empty));
			// <configuration>
			XmlElement config = xmlDoc.CreateElement("configuration");
			// <configSections>
			XmlElement configSections = xmlDoc.CreateElement("configSections");
			// <sectionGroup name="userSettings" type="System.Configuration.UserSettingsGroup, System, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089">
			XmlElement sectionGroup = xmlDoc.CreateElement("sectionGroup");
			XmlAttribute sectionName = xmlDoc.CreateAttribute("name");
			sectionName.Value = "userSettings";
			XmlAttribute sectionType = xmlDoc.CreateAttribute("type");
			// The assembly-qualified name written here comes from the running framework, so it can
			// differ from the versions shown in the example above.
			sectionType.Value = typeof(UserSettingsGroup).AssemblyQualifiedName;
			//  <userSettings>
			XmlElement userSettings = xmlDoc.CreateElement("userSettings");

			sectionGroup.Attributes.Append(sectionName);
			sectionGroup.Attributes.Append(sectionType);
			configSections.AppendChild(sectionGroup);
			config.AppendChild(configSections);
			config.AppendChild(userSettings);
			// note: we do not need to append </sectionGroup>
			// XmlDocument will handle it for us
			xmlDoc.AppendChild(config);
		}
		
		private static void AppendSectionGroup (XmlDocument xmlDoc, XmlNode sectionGroup, ApplicationSettingsBase settings)
		{
			// <section name="oblavia.oblaviaSettings" type="System.Configuration.ClientSettingsSection, System, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089"
			// requirePermission="false" />
			XmlElement section = xmlDoc.CreateElement("section");
			XmlAttribute sectionName = xmlDoc.CreateAttribute("name");
			sectionName.Value = settings.GetType().FullName;
			XmlAttribute sectionType = xmlDoc.CreateAttribute("type");
			sectionType.Value = typeof(ClientSettingsSection).AssemblyQualifiedName;
			XmlAttribute reqPermission = xmlDoc.CreateAttribute("requirePermission");
			reqPermission.Value = "false";
			
			section.Attributes.Append(sectionName);
			section.Attributes.Append(sectionType);
			section.Attributes.Append(reqPermission);
			sectionGroup.AppendChild(section);
		}
		
		private static void AppendSettingsXml (XmlDocument xmlDoc, XmlNode xmlSettings, ApplicationSettingsBase settings)
		{
			// <oblavia.oblaviaSettings>
			XmlElement config = xmlDoc.CreateElement(settings.GetType().FullName);
			
			foreach (SettingsProperty prop in settings.Properties) {
				if (prop.Attributes.Contains(typeof(UserScopedSettingAttribute))) {
					// <setting name="SearchCaseSensitive" serializeAs="String">
					XmlElement setting = xmlDoc.CreateElement("setting");
					XmlAttribute sName = xmlDoc.CreateAttribute("name");
					sName.Value = prop.Name;
					XmlAttribute serial = xmlDoc.CreateAttribute("serializeAs");
					serial.Value = "String";
					// <value />
					XmlElement val = xmlDoc.CreateElement("value");
					setting.AppendChild(val);
					setting.Attributes.Append(sName);
					setting.Attributes.Append(serial);
					config.AppendChild(setting);
				}
			}
			xmlSettings.AppendChild(config);
		}

		/// <summary>
        /// Convenience method to upgrade user setting from the original printlib release.
        /// </summary>
		public static string Get1_5_1_3To1_5_5_3DbPath (this ApplicationSettingsBase settings)
		{
			// Uses the settings class's full name as the section name.
			return Get1_5_1_3To1_5_5_3DbPath(settings, settings.GetType().FullName);
		}

        /// <summary>
        /// Convenience method to upgrade user setting for a specific application from the original printlib release.
        /// </summary>
        public static string Get1_5_1_3To1_5_5_3DbPath (this ApplicationSettingsBase settings, string sectionName)
		{
            // versions of user.config created with these versions and before were saved without regard for OS.
            if ( MonoSupport.IsRunningOnMono ) return null;

			string appData = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData);
        	DirectoryInfo di = new DirectoryInfo(Path.Combine(appData, "FenbeLio,"));
        	if (!di.Exists) {
        		return null;
        	}
        	DirectoryInfo[] dirs = di.GetDirectories();
        	if (dirs.Length <= 0) {
        		return null;
        	}
        	if (dirs.Length > 1) {
        		// The directories are sorted oldest access time first, so dirs[0] is the least
        		// recently accessed one.
        		Array.Sort(dirs, ( DirectoryInfo cur, DirectoryInfo next ) => cur.LastAccessTime.CompareTo( next.LastAccessTime ));
        	}
        	// Returns null if that directory contains no user.config file.
        	string[] configFiles = Directory.GetFiles(dirs[0].FullName, "user.config", SearchOption.AllDirectories);
        	if (configFiles.Length <= 0) {
        		return null;
        	}
        	string fileInDir = configFiles[0];
			ExeConfigurationFileMap configMap = new ExeConfigurationFileMap();
			configMap.ExeConfigFilename = fileInDir;
			Configuration config = ConfigurationManager.OpenMappedExeConfiguration(configMap, ConfigurationUserLevel.None);
			ClientSettingsSection section = (config.SectionGroups["userSettings"].Sections[sectionName] as ClientSettingsSection);
			if (section == null) {
				return null;
			}
			// Throws if the section has no dbPath setting.
			return section.Settings.Get("dbPath").Value.ValueXml.InnerText;
		}
		
		/// <summary>
		/// On Mono it writes the file directly through SaveMono; otherwise it uses the normal
		/// ApplicationSettingsBase.Save.
		/// </summary>
		public static void SaveXPlat (this ApplicationSettingsBase settings)
		{
			if (MonoSupport.IsRunningOnMono) {
				SaveMono(settings);
				return;
			}
			settings.Save();
		}
		
    }
}
