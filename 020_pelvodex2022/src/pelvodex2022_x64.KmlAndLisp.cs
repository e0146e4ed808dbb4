/*
 * Assembles markup text for named folders of points and paths, and writes a small script file next
 * to a given drawing file. A folder collects placemarks, paths and their two style kinds in lists,
 * and getFolderKml walks those lists and asks a fresh KmlWriter to render each item. Every tag and
 * fixed text piece comes from e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ. User values are
 * spliced between those pieces, and only name and description values are passed through XML
 * escaping. Every type here runs LicenseManager.Validate in its static constructor, so a failed
 * check stops the type from being used at all.
 */
using Microsoft.VisualBasic;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using Microsoft.VisualBasic.CompilerServices;

namespace pelvodex2022 {

	public partial class pelvodex2022_x64
	{

		public partial class Class_CadCommands_Pelvodex
		{

			private partial class KmlWriter
			{

				/// <summary>
				/// Renders one placemark as a single string. The name is always emitted, the
				/// description only when present, then the style reference, altitude mode and one
				/// coordinate triple.
				/// </summary>
				public string getPlacemarkKml(Placemark placemark) {
					string text = "";
					text += e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(13516);
					// SecurityElement.Escape replaces the five XML-reserved characters in the
					// name, for example "A&B" becomes "A&amp;B"; styleName and altitudeMode
					// further down are inserted unescaped.
					text = text + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(13546) + System.Security.SecurityElement.Escape(placemark.name) + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(13562);
					// Operators.CompareString treats null as equal to "", so a null or empty
					// description leaves the whole description element out.
					if (Operators.CompareString(placemark.description, "", false) != 0)
					{
						text = text + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(13584) + System.Security.SecurityElement.Escape(placemark.description) + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(13614);
					}
					text = text + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(13650) + placemark.styleName + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(13676);
					text += e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(13706);
					text = text + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(13728) + placemark.altitudeMode + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(13760);
					// The coordinate is written longitude first, then latitude, then z, each
					// formatted by doubleToString.
					string[] array = new string[]
					{
						text,
						e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(13798),
						doubleToString(placemark.lng),
						e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(13830),
						doubleToString(placemark.lat),
						e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(13836),
						doubleToString(placemark.z),
						e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(13842)
					};
					text = string.Concat(array);
					text += e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(13880);
					text += e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(13904);
					return text;
				}

				/// <summary>
				/// Renders one path; coordinates is read as a flat list of numbers taken three at a
				/// time. The list must have been assigned before this call, because the Path
				/// constructor leaves it null. Name, styleName, tessellate and altitudeMode are all
				/// inserted as given, with no escaping.
				/// </summary>
				public string getPathKml(Path path) {
					string text = "";
					text += e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(13936);
					text = text + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(13966) + path.name + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(13982);
					text = text + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14004) + path.styleName + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14030);
					text += e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14060);
					text = text + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14092) + path.tessellate + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14120);
					text = text + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14154) + path.altitudeMode + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14186);
					text += e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14224);
					// With an empty list num2 is -1 and the loop body never runs, so only the
					// opening and closing pieces are produced.
					int num2 = checked(path.coordinates.Count - 1);
					// Stepping by 3 means each pass consumes one point: for 6 values, i takes 0
					// and 3, giving points (c0,c1,c2) and (c3,c4,c5). If Count is not a multiple
					// of three, the last pass indexes past the end and List throws
					// ArgumentOutOfRangeException.
					for (int i = 0; i <= num2; i = checked(i + 3))
					{
						string x = doubleToString(path.coordinates[i]);
						string y = doubleToString(path.coordinates[checked(i + 1)]);
						string height = doubleToString(path.coordinates[checked(i + 2)]);
						string[] array = new string[]
						{
							text,
							x,
							e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14258),
							y,
							e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14264),
							height,
							e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14270)
						};
						text = string.Concat(array);
					}
					text += e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14278);
					text += e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14314);
					text += e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14348);
					return text;
				}

				/// <summary>
				/// Renders one placemark style from its name, icon scale, icon path, color and text
				/// height. The two doubles go through doubleToString and the strings are inserted
				/// as given.
				/// </summary>
				public string getPlacemarkStyleKml(placemarkStyle style) {
					string text;
					text = "";
					text = text + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14380) + style.styleName + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14406);
					text += e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14418);
					text = text + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14448) + doubleToString(style.iconScale) + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14466);
					text += e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14490);
					text = text + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14510) + style.iconPath + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14526);
					text += e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14548);
					text += e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14570);
					text += e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14602);
					text = text + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14634) + style.color + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14652);
					text = text + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14676) + doubleToString(style.textHeight) + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14694);
					text += e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14718);
					text += e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14752);
					return text;
				}

				/// <summary>
				/// Renders one path style from its name, color and line width. It uses the same
				/// splicing pattern as the placemark style.
				/// </summary>
				public string getPathStyleKml(pathStyle style) {
					string text = "";
					text = text + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14776) + style.styleName + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14802);
					text += e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14814);
					text = text + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14844) + style.color + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14862);
					text = text + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14886) + doubleToString(style.lineWidth) + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14904);
					text += e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14928);
					text += e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14960);
					return text;
				}

				/// <summary>
				/// Output order is fixed: folder opening and escaped name, all placemark styles,
				/// all path styles, all placemarks, all paths, then the closing piece. Each group
				/// keeps the insertion order of its list.
				/// </summary>
				public string getFolderKml(folder kmlFolder) {
					string text = "";
					List<Placemark> myPlacemarks = kmlFolder.getMyPlacemarks;
					List<Path> myPaths = kmlFolder.getMyPaths;
					List<placemarkStyle> myPlacemarkStyles = kmlFolder.getMyPlacemarkStyles;
					List<pathStyle> myPathStyles = kmlFolder.getMyPathStyles;
					text += e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(14984);
					text = text + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15008) + System.Security.SecurityElement.Escape(kmlFolder.getName) + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15024);
					// The Count > 0 checks only skip empty lists; with Count 0 the loop bound
					// would be -1 and nothing would run anyway.
					if (myPlacemarkStyles.Count > 0)
					{
						int num2 = checked(myPlacemarkStyles.Count - 1);
						for (int i = 0; i <= num2; i = checked(i + 1))
						{
							// A new KmlWriter per item is possible because the render methods use
							// only their argument; the static license check runs once per type,
							// not per instance.
							KmlWriter writer = new KmlWriter();
							text += writer.getPlacemarkStyleKml(myPlacemarkStyles[i]);
						}
					}
					if (myPathStyles.Count > 0)
					{
						int num4 = checked(myPathStyles.Count - 1);
						for (int i = 0; i <= num4; i = checked(i + 1))
						{
							KmlWriter writer2 = new KmlWriter();
							text += writer2.getPathStyleKml(myPathStyles[i]);
						}
					}
					if (myPlacemarks.Count > 0)
					{
						int num6 = checked(myPlacemarks.Count - 1);
						for (int i = 0; i <= num6; i = checked(i + 1))
						{
							KmlWriter writer3 = new KmlWriter();
							text += writer3.getPlacemarkKml(myPlacemarks[i]);
						}
					}
					if (myPaths.Count > 0)
					{
						int num8 = checked(myPaths.Count - 1);
						for (int i = 0; i <= num8; i = checked(i + 1))
						{
							KmlWriter writer4 = new KmlWriter();
							text += writer4.getPathKml(myPaths[i]);
						}
					}
					text += e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15046);
					return text;
				}

				/// <summary>
				/// LicenseManager.Validate throws LicenseException when no valid license is
				/// granted. Because it runs in the static constructor, the first use of the type
				/// then fails with a TypeInitializationException.
				/// </summary>
				static KmlWriter()
				{
					LicenseManager.Validate(typeof(KmlWriter));
				}
			}

			/// <summary>
			/// Holds one named group of items for getFolderKml to render. The name starts empty and
			/// the four lists start empty, never null.
			/// </summary>
			[LicenseProvider(typeof(eGQAAbNWP96EImt1BU.ewbrZRpJKsnU5ce8dc))]
			public class folder
			{

				private string myName;

				private List<Placemark> myPlacemarks;

				private List<Path> myPaths;

				private List<placemarkStyle> myPlacemarkStyles;

				private List<pathStyle> myPathStyles;

				public folder()
				{
					e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.Initialize();
					myName = "";
					myPlacemarks = new List<Placemark>();
					myPaths = new List<Path>();
					myPlacemarkStyles = new List<placemarkStyle>();
					myPathStyles = new List<pathStyle>();
				}

				/// <summary>
				/// Returns the live list rather than a copy, so callers can add or remove items
				/// directly, bypassing the add methods.
				/// </summary>
				public List<Placemark> getMyPlacemarks
				{
					get
					{
						return myPlacemarks;
					}
				}

				public List<Path> getMyPaths
				{
					get
					{
						return myPaths;
					}
				}

				public List<placemarkStyle> getMyPlacemarkStyles
				{
					get
					{
						return myPlacemarkStyles;
					}
				}

				public List<pathStyle> getMyPathStyles
				{
					get
					{
						return myPathStyles;
					}
				}

				public string getName
				{
					get
					{
						return myName;
					}
				}

				public void setName(string name)
				{
					myName = name;
				}

				/// <summary>
				/// Appends without any duplicate or null check; a duplicate item is simply rendered
				/// twice.
				/// </summary>
				public void addPlacemark(Placemark myPlacemark)
				{
					myPlacemarks.Add(myPlacemark);
				}

				public void addPath(Path myPath)
				{
					myPaths.Add(myPath);
				}

				public void addPlacemarkStyle(placemarkStyle myPlacemarkStyle)
				{
					myPlacemarkStyles.Add(myPlacemarkStyle);
				}

				public void addPathStyle(pathStyle myPathStyle)
				{
					myPathStyles.Add(myPathStyle);
				}

				static folder()
				{
					LicenseManager.Validate(typeof(folder));
				}
			}

			/// <summary>
			/// Plain data holder for one point; the fields are public and unset strings stay null,
			/// while unset doubles stay 0.
			/// </summary>
			[LicenseProvider(typeof(eGQAAbNWP96EImt1BU.ewbrZRpJKsnU5ce8dc))]
			public class Placemark
			{

				public double lat;

				public double lng;

				public double z;

				public string styleName;

				public string name;

				public string altitudeMode;

				public string description;

				public Placemark()
				{
					e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.Initialize();
				}

				static Placemark()
				{
					LicenseManager.Validate(typeof(Placemark));
				}
			}

			/// <summary>
			/// Plain data holder for a line. coordinates is not created by the constructor and must
			/// be assigned a list of x, y, height triples before rendering. description is never
			/// read by getPathKml.
			/// </summary>
			[LicenseProvider(typeof(eGQAAbNWP96EImt1BU.ewbrZRpJKsnU5ce8dc))]
			public class Path
			{

				public string name;

				public List<double> coordinates;

				public string tessellate;

				public string description;

				public string styleName;

				public string altitudeMode;

				public Path()
				{
					e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.Initialize();
				}

				static Path()
				{
					LicenseManager.Validate(typeof(Path));
				}
			}

			/// <summary>
			/// Style data referenced by styleName; the rendering emits these fields without
			/// checking that any placemark uses the name.
			/// </summary>
			[LicenseProvider(typeof(eGQAAbNWP96EImt1BU.ewbrZRpJKsnU5ce8dc))]
			public class placemarkStyle
			{

				public string styleName;

				public string color;

				public double iconScale;

				public string iconPath;

				public double textHeight;

				public placemarkStyle()
				{
					e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.Initialize();
				}

				static placemarkStyle()
				{
					LicenseManager.Validate(typeof(placemarkStyle));
				}
			}

			/// <summary>
			/// Style data for paths, holding a color string and a numeric line width.
			/// </summary>
			[LicenseProvider(typeof(eGQAAbNWP96EImt1BU.ewbrZRpJKsnU5ce8dc))]
			public class pathStyle
			{

				public string styleName;

				public string color;

				public double lineWidth;

				public pathStyle()
				{
					e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.Initialize();
				}

				static pathStyle()
				{
					LicenseManager.Validate(typeof(pathStyle));
				}
			}

			/// <summary>
			/// Has no members besides its constructors, so creating it only triggers the license
			/// check and the Initialize call.
			/// </summary>
			[LicenseProvider(typeof(eGQAAbNWP96EImt1BU.ewbrZRpJKsnU5ce8dc))]
			public class Class_SelectEntitesForKmlExport2
			{

				public Class_SelectEntitesForKmlExport2()
				{
					e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.Initialize();
				}

				static Class_SelectEntitesForKmlExport2()
				{
					LicenseManager.Validate(typeof(Class_SelectEntitesForKmlExport2));
				}
			}
		}
	}

	/// <summary>
	/// Writes a script file into the folder of a given file path. The name of the script file is
	/// derived from the current time.
	/// </summary>
	[LicenseProvider(typeof(eGQAAbNWP96EImt1BU.ewbrZRpJKsnU5ce8dc))]
	public class Class_autolisp
	{

		private string lispFolderPath;

		/// <summary>
		/// Set by createLispFile from lispNameWithoutLSP plus a fixed suffix; both names are empty
		/// until that method runs.
		/// </summary>
		private string lispNameWithLSP;

		public string lispNameWithoutLSP;

		public string lispPathWithLispNameWithLSP;

		public Class_autolisp()
		{
			e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.Initialize();
		}

		/// <summary>
		/// Derives the folder from the input path, generates a new name, builds the full path, and
		/// writes six lines to that file. Existing content is replaced because the StreamWriter is
		/// opened with append set to false. StreamWriter writes UTF-8 without a byte-order mark by
		/// default.
		/// </summary>
		public void createLispFile(string dxfFilePathWithDxfName)
		{
			string[] array = dxfFilePathWithDxfName.Split(new char[]
			{
				'\\'
			});
			lispFolderPath = "";
			// Looping to Length - 2 drops the last backslash-separated segment, the file name
			// itself. For "C:\a\b.dxf" the segments are "C:", "a", "b.dxf", so i runs 0..1 and
			// only "C:" and "a" are kept, each followed by the same fixed piece. A path with no
			// backslash gives Length 1, the loop does not run, and lispFolderPath stays "".
			int num2 = checked(array.Length - 2);
			for (int i = 0; i <= num2; i = checked(i + 1))
			{
				lispFolderPath = lispFolderPath + array[i] + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15072);
			}
			// Must run before the next line, which reads lispNameWithoutLSP; calling
			// createLispFile again therefore produces a name from a later time.
			createLispName();
			lispNameWithLSP = lispNameWithoutLSP + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15078);
			lispPathWithLispNameWithLSP = lispFolderPath + lispNameWithLSP;
			// Replaces every occurrence of one fixed piece with another in the input path before
			// it is embedded in the second written line.
			string text = dxfFilePathWithDxfName.Replace(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15090), e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15096));
			using (StreamWriter streamWriter = new StreamWriter(lispPathWithLispNameWithLSP, false))
			{
				streamWriter.WriteLine(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15104) + lispNameWithoutLSP + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15122));
				streamWriter.WriteLine(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15132) + text + e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15174));
				streamWriter.WriteLine(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15222));
				streamWriter.WriteLine(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15324));
				streamWriter.WriteLine(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15380));
				streamWriter.WriteLine(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15398));
				streamWriter.Close();
				streamWriter.Dispose();
			}
		}

		/// <summary>
		/// Builds the name from a fixed prefix and the current local time formatted with a fixed
		/// format string. Two calls that format to the same text give the same name, and the file
		/// written later overwrites the earlier one.
		/// </summary>
		public void createLispName()
		{
			lispNameWithoutLSP = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15404) + DateAndTime.Now.ToString(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(15412));
		}

		static Class_autolisp()
		{
			LicenseManager.Validate(typeof(Class_autolisp));
		}
	}
}
