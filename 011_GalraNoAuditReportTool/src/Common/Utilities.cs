/*
 * Static helpers for an audit report tool, covering five areas. The first is display formatting:
 * pascal-case splitting, dates, person and user names, phones, SSNs, sex codes and addresses. The
 * second is XML serialization of objects and of an OutlookGrid's column layout, where
 * GetColumnHeaderInfo and SetColumnHeaderInfo form a round trip through a string that lacks its
 * leading "<". The third maps an audit event to a preview row. The fourth is one shared modeless
 * wait form, opened by ShowWaitMessage and torn down by CloseWaitMessage. The fifth covers
 * preference lookups, feature flags and tab-order adjustment.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Text;
using System.Windows.Forms;
using System.Xml;
using System.Xml.Serialization;
using GalraNo.AuditReportTool.Controls;
using GalraNo.AuditReportTool.Model.AuditReport;
using GalraNo.Controls.Grids;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Shared.Core;
using UserWithGroups = GalraNo.Contract.Audit.Reporting.UserWithGroups;

namespace GalraNo.AuditReportTool.Common
{
    /// <summary>
    /// Stateless apart from the single wait form, so any caller may use the members without
    /// creating an instance.
    /// </summary>
    public class Utilities
    {
        /// <summary>
        /// The one wait form shared by ShowWaitMessage and CloseWaitMessage; null when no wait
        /// message is showing.
        /// </summary>
        private static StatusForm _statusForm;

        /// <summary>
        /// Get the first word from a combined string where each word
        /// starts with a capital letter.
        /// </summary>
        public static String GetFirstWord(string sentence)
        {
            // Used to hold the results.
            StringBuilder word = new StringBuilder();

            // A null sentence throws on ToCharArray and surfaces as the wrapped exception below.
            try
            {
                // The count only keeps the first character from ending the word, so a leading
                // capital is kept: "CategoryName" gives "Category", and "lowerCase" gives "lower".
                int nCount = 0;
                foreach (char nChar in sentence.ToCharArray())
                {
                    // Is this char in our string in uppercase?
                    if (nCount > 0 && char.IsUpper(nChar))
                    {
                        // Break because this is a new word.
                        break;
                    }

                    // An empty string never enters the loop and returns an empty string.
                    nCount++;
                    word.Append(nChar);
                }

                return word.ToString();
            }
            catch (Exception ex)
            {
                throw new Exception("Failed to find first word of string combination.", ex);
            }
        }

        /// <summary>
        /// Parse a sentence with upper case words and return sentence with words
        /// separated by spaces.
        /// </summary>
        public static String SpaceSentence(string sentence)
        {
            // Used to hold the results.
            StringBuilder word = new StringBuilder();

            try
            {
                // A space goes before every capital except the first character, so "UserLogin"
                // gives "User Login", while runs of capitals split per letter: "ABC" gives "A B
                // C".
                int nCount = 0;
                foreach (char nChar in sentence.ToCharArray())
                {
                    // Is this char in our string in uppercase?
                    if (nCount > 0 && char.IsUpper(nChar))
                    {
                        // Add a space in between words.
                        word.Append(" ");
                    }

                    nCount++;
                    word.Append(nChar);
                }

                return word.ToString();
            }
            catch (Exception ex)
            {
                throw new Exception("Failed to space string correctly.", ex);
            }
        }

        public static string AutoFormatValueTypes(object value)
        {
            return AutoFormatValueTypes(String.Empty, value);
        }

        public static string AutoFormatValueTypes(string propertyName, object value)
        {
            try
            {
                // Starts from ToString so non-date values pass through unchanged; a null value
                // becomes an empty string here.
                string possibleFormat = value == null ? String.Empty : value.ToString();

                // Dates use FormatDateTime, so a midnight value shows only its short date.
                if (value is DateTime)
                {
                    possibleFormat = FormatDateTime((DateTime) value);
                }

                // The name match ignores case. Because it runs after the date branch, it wins for
                // these two names, and a null value with either name throws and is wrapped below.
                if (propertyName.ToUpper() == "CATEGORY" || propertyName.ToUpper() == "ACTION")
                {
                    possibleFormat = SpaceSentence(value.ToString());
                }


                // Embedded line breaks become single spaces, keeping each value on one grid or
                // report line.
                possibleFormat = possibleFormat.Replace(Environment.NewLine.ToString(), " ");
                return possibleFormat;
            }
            catch (Exception ex)
            {
                throw new Exception("Fail to auto format value types.", ex);
            }
        }

        /// <summary>
        /// Format the date time object for printing. (Strip off the time part if it's blank)
        /// </summary>
        public static string FormatDateTime(DateTime dateTime)
        {
            try
            {
                // A time of exactly midnight is treated as "no time"; any other time, even one
                // second past, keeps the full current-culture ToString.
                if (dateTime.TimeOfDay == TimeSpan.Zero)
                {
                    // No time part to dateTime object so remove it.
                    return string.Format("{0}", dateTime.Date.ToShortDateString());
                }

                return dateTime.ToString();
            }
            catch (Exception ex)
            {
                throw new Exception("Fail to strip time from DateTime object", ex);
            }
        }

        /// <summary>
        /// Formats the User object for display
        /// </summary>
        /// <param name="user">A User object to be formatted</param>
        /// <returns>A formatted name for display</returns>
        public static string FormatUserName(User user)
        {
            // Only non-empty parts are joined, with one space between them. A user with just a
            // first and last name gives "First Last", and all parts empty gives an empty string.
            string newUserText = "";
            if (!string.IsNullOrEmpty(user.FirstName))
                newUserText = user.FirstName;
            if (!string.IsNullOrEmpty(user.Mi))
            {
                if (newUserText != "")
                    newUserText += " ";
                newUserText += user.Mi;
            }
            if (!string.IsNullOrEmpty(user.LastName))
            {
                if (newUserText != "")
                    newUserText += " ";
                newUserText += user.LastName;
            }
            return newUserText;
        }

        /// <summary>
        /// Formats the UserWithGroups object for display
        /// </summary>
        /// <param name="user">A User object to be formatted</param>
        /// <returns>A formatted name for display</returns>
        public static string FormatUserName(UserWithGroups user)
        {
            // Same joining rule as the User overload, but it reads MiddleName instead of Mi.
            string newUserText = "";
            if (!string.IsNullOrEmpty(user.FirstName))
                newUserText = user.FirstName;
            if (!string.IsNullOrEmpty(user.MiddleName))
            {
                if (newUserText != "")
                    newUserText += " ";
                newUserText += user.MiddleName;
            }
            if (!string.IsNullOrEmpty(user.LastName))
            {
                if (newUserText != "")
                    newUserText += " ";
                newUserText += user.LastName;
            }
            return newUserText;
        }

        /// <summary>
        /// Formats the user person name by adding custom identifiers(if any)
        /// </summary>
        public static string FormatPersonName(string lastName, string firstName, string middleName)
        {
            // Produces "Last, First, Middle", leaving out empty first or middle names. A null or
            // empty last name is replaced by the marker text, so the result never starts with a
            // comma.
            var stringValue = string.Format("{0}{1}{2}",
                !(string.IsNullOrEmpty(lastName)) ? lastName.Trim() : "*NO LAST NAME*",
                !(string.IsNullOrEmpty(firstName)) ? ", " + firstName.Trim() : string.Empty,
                !(string.IsNullOrEmpty(middleName)) ? ", " + middleName.Trim() : string.Empty);
            return stringValue;
        }

        public static string FormatHomePhone(string homePhone)
        {
            // The whitespace check alone would already cover null and empty input.
            if (string.IsNullOrEmpty(homePhone) || string.IsNullOrWhiteSpace(homePhone))
                return string.Empty;
            long phoneNumber;
            // Only a trimmed 10-digit numeric string is formatted: "5551234567" becomes "(555)
            // 123-4567".
            if (homePhone.Trim().Length == 10 && long.TryParse(homePhone.Trim(), out phoneNumber))
                return string.Format("{0:(###) ###-####}", phoneNumber);
            // A string argument does not implement IFormattable, so the pattern is ignored here
            // and the trimmed input comes back unchanged.
            return string.Format("{0:(###) ###-####}", homePhone.Trim());
        }

        public static string FormatSSN(string ssn)
        {
            if (string.IsNullOrEmpty(ssn) || string.IsNullOrWhiteSpace(ssn))
                return string.Empty;
            long ssnNumber;
            // The zero placeholders keep leading zeros that the long conversion dropped. For
            // example, "012345678" parses to 12345678 and is printed as "012-34-5678".
            if (ssn.Trim().Length == 9 && long.TryParse(ssn.Trim(), out ssnNumber))
                return string.Format("{0:000-00-0000}", ssnNumber);
            // As with phones, a non-numeric or wrong-length value is returned trimmed without
            // dashes.
            return string.Format("{0:###-##-####}", ssn.Trim());
        }

        public static string FormatSex(string sex)
        {
            // Only the exact upper-case codes are matched; lower case, null or any other value
            // gives an empty string.
            switch (sex)
            {
                case "M":
                    return "Male";
                case "F":
                    return "Female";
                case "U":
                    return "Unknown";
                default:
                    return string.Empty;
            }
        }

        public static string FormatAddress(string addressLine1, string addressLine2,
                                   string city, string state, string zipCode,
                                   string country)
        {
            // Joins the parts as "line1 line2 city, state, zip country", adding each separator
            // only when its part is present.
            var stringValue = string.Format("{0}{1}{2}{3}{4}{5}",
                !(string.IsNullOrEmpty(addressLine1)) ? addressLine1.Trim() : string.Empty,
                !(string.IsNullOrEmpty(addressLine2)) ? " " + addressLine2.Trim() : string.Empty,
                !(string.IsNullOrEmpty(city)) ? " " + city.Trim() : string.Empty,
                !(string.IsNullOrEmpty(state)) ? ", " + state.Trim() : string.Empty,
                !(string.IsNullOrEmpty(zipCode)) ? ", " + zipCode.Trim() : string.Empty,
                !(string.IsNullOrEmpty(country)) ? " " + country.Trim() : string.Empty);
            return stringValue;
        }

        public static byte[] SerializeData(Object o, Type type)
        {
            try
            {
                // Mapping the empty prefix to the empty namespace keeps the serializer from adding
                // the default xsi/xsd namespace attributes to the root element.
                XmlSerializerNamespaces ns = new XmlSerializerNamespaces();
                ns.Add("", "");

                using (MemoryStream m = new MemoryStream())
                {
                    XmlWriterSettings writterSettings = new XmlWriterSettings();
                    System.Xml.Serialization.XmlSerializer xmlSerializer = new System.Xml.Serialization.XmlSerializer(type);

                    // Leaving out the XML declaration makes the bytes a bare fragment, starting
                    // directly at the root element.
                    writterSettings.OmitXmlDeclaration = true;
                    XmlWriter xWriter = XmlWriter.Create(m, writterSettings);
                    xmlSerializer.Serialize(xWriter, o, ns);

                    return m.ToArray();
                }
            }
            catch (Exception ex)
            {
                throw new Exception("Fail to serialize data", ex);
            }
        }

        public static byte[] SerializeControl(OutlookGrid grid)
        {
            // The layout string is returned as ASCII bytes. DeSerializeControl expects that same
            // text, as a string, to restore the columns.
            string gridData = GetColumnHeaderInfo(grid);
            return new ASCIIEncoding().GetBytes(gridData);
        }

        public static void DeSerializeControl(OutlookGrid grid, string data)
        {
            SetColumnHeaderInfo(grid, data);
        }

        private static string GetColumnHeaderInfo(OutlookGrid NGOutlookView)
        {
            try
            {
                using (MemoryStream m = new MemoryStream())
                {
                    // With ASCII encoding no byte-order mark is written, so the stream starts
                    // directly with the declaration's "<".
                    XmlTextWriter w = new XmlTextWriter(m, Encoding.ASCII);
                    w.Namespaces = false;
                    w.Formatting = Formatting.Indented;
                    w.WriteStartDocument();
                    // The comment and root element name come from the runtime type of the Columns
                    // collection, so the reader finds the root by position, not by name.
                    w.WriteComment("OutlookView Name: " + NGOutlookView.Columns.GetType().Name);
                    w.WriteStartElement(((object)NGOutlookView.Columns).GetType().Name.Trim());
                    for (var iLCV = 0; iLCV < NGOutlookView.Columns.Count; iLCV++)
                    {
                        DataGridViewColumn cHdr = NGOutlookView.Columns[iLCV];
                        w.WriteStartElement("Item");
                        // The column's index is stored as the first attribute, and
                        // SetColumnHeaderInfo reads it as Attributes[0].
                        w.WriteAttributeString("Index", cHdr.Index.ToString());
                        w.WriteElementString("DisplayIndex", cHdr.DisplayIndex.ToString());
                        w.WriteElementString("Width", cHdr.Width.ToString());
                        // Visibility is stored as "1" or "0", and only "1" reads back as visible.
                        w.WriteElementString("Visible", (cHdr.Visible == true) ? "1" : "0");
                        w.WriteElementString("Header", cHdr.HeaderText);
                        w.WriteEndElement();
                    }
                    w.WriteEndElement();
                    w.Flush();
                    w.Close();

                    var encoding = new ASCIIEncoding();
                    // Skipping the first byte drops the leading "<" of the declaration.
                    // SetColumnHeaderInfo puts it back when the stored text does not start with
                    // "<".
                    return encoding.GetString(m.ToArray(), 1, m.ToArray().Length - 1);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        private static void SetColumnHeaderInfo(OutlookGrid NGOutlookView, string xmlListViewHeaderInfo)
        {
            try
            {
                XmlDocument m = new XmlDocument();
                // A null resolver keeps LoadXml from fetching any external DTD or entity the text
                // refers to.
                m.XmlResolver = null;
                m.LoadXml((xmlListViewHeaderInfo.StartsWith("<")) ? xmlListViewHeaderInfo : "<" + xmlListViewHeaderInfo);
                // Index 2 is the root element, after the XML declaration and the comment that
                // GetColumnHeaderInfo writes first. Text without both of them would point this at
                // the wrong node or fail.
                XmlNode node = m.ChildNodes[2];

                List<int> displayIndexList = new List<int>();

                for (int x = 0; x < node.ChildNodes.Count; x++)
                {
                    XmlNode childNode = node.ChildNodes.Item(x);
                    // Convert.ToInt16 throws OverflowException for numbers outside the Int16
                    // range, and that exception is rethrown by the catch below.
                    int columnIndex = Convert.ToInt16((childNode.Attributes[0].Value));
                    XmlElement hdrNode = childNode["Header"];
                    int width = Convert.ToInt16((childNode["Width"].InnerText));
                    int displayIndex = Convert.ToInt16((childNode["DisplayIndex"].InnerText));
                    bool isVisible = ((childNode["Visible"].InnerText == "1") ? true : false);

                    // A saved column past the grid's current count is added with an empty name and
                    // the saved header. Its saved width is applied only when the column already
                    // exists.
                    if (NGOutlookView.Columns.Count < columnIndex + 1)
                    {
                        NGOutlookView.Columns.Add("", hdrNode.InnerText);
                    }
                    else
                    {
                        NGOutlookView.Columns[columnIndex].Width = width;
                    }

                    displayIndexList.Add(displayIndex);

                    // Header text and visibility are applied by position x, not by the saved Index
                    // attribute.
                    NGOutlookView.Columns[x].HeaderText = hdrNode.InnerText;
                    NGOutlookView.Columns[x].Visible = isVisible;
                }

                // Display order is set only after every column exists, so each saved display index
                // can refer to a column added later in the loop.
                for (int x = 0; x < displayIndexList.Count; x++)
                {
                    NGOutlookView.Columns[x].DisplayIndex = displayIndexList[x];
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        public static PreviewAuditReport ConvertToPreviewAuditReport(Model.AuditReport.AuditEvent auditReport)
        {
            // A null event gives a null preview, so callers must check the result.
            PreviewAuditReport previewAuditReport = null;

            if (auditReport != null)
            {
                previewAuditReport = new PreviewAuditReport();
                previewAuditReport.EventId = auditReport.Id;
                // Names are built from first and last name only; the middle argument is always
                // empty here.
                previewAuditReport.UserName = AuditViewControl.GetFullName(auditReport.CreatedByUserFirstName, auditReport.CreatedByUserLastName, String.Empty);
                // Category ids are turned into spaced words, for example "UserLogin" becomes "User
                // Login".
                previewAuditReport.Category = SpaceSentence(auditReport.CategoryId.ToString());
                previewAuditReport.Action = GalraNo.Audit.Client.AuditLog.GetHumanReadableAction(auditReport.ActionId.ToString());
                // ActionType may be null, in which case the preview gets an empty string instead
                // of throwing.
                previewAuditReport.ActionType = auditReport.ActionType != null ? auditReport.ActionType.ToString() : String.Empty;

                previewAuditReport.TimeStamp = auditReport.EventTimestamp.ToString();
                previewAuditReport.TimeZoneAbbreviation = auditReport.Timezone;
                previewAuditReport.PersonName = AuditViewControl.GetFullName(auditReport.PersonFirstName, auditReport.PersonLastName, String.Empty);
                previewAuditReport.EnterpriseName = auditReport.EnterpriseName;
                previewAuditReport.LocationName = auditReport.LocationName;
                previewAuditReport.PracticeName = auditReport.PracticeName;
                previewAuditReport.StationId = auditReport.StationId;
                previewAuditReport.ApplicationId = auditReport.SourceProductDescription;
                previewAuditReport.EventMessage = auditReport.EventMessage;
                previewAuditReport.HashCode = auditReport.HashCode;

            }

            return previewAuditReport;
        }

        public static void ShowWaitMessage(string message, bool bShowProgressBar)
        {
            try
            {
                // Any wait form already showing is closed first, so at most one exists at a time.
                CloseWaitMessage();
                _statusForm = new StatusForm(message, bShowProgressBar);
                _statusForm.CancelButton.Visible = false;
                // Making the active form its owner keeps the wait form above that form and
                // minimizes it along with it.
                if (Form.ActiveForm != null)
                {
                    Form.ActiveForm.AddOwnedForm(_statusForm);
                }
                // Shown modelessly, so the caller keeps running and must call CloseWaitMessage
                // when done. Any failure here is swallowed and no message appears.
                _statusForm.Show();
            }
            catch (Exception)
            {
            }

        }

        public static void CloseWaitMessage()
        {
            try
            {
                if (_statusForm != null)
                {
                    // We need to check here since our window close happens so quickly
                    // the RemoveOwnedForm stuff can fail
                    try
                    {
                        // The inner catch lets disposal still happen even if removing the owned
                        // form throws.
                        Form.ActiveForm?.RemoveOwnedForm(_statusForm);
                    }
                    catch (Exception)
                    {

                    }
                    _statusForm.Dispose();
                    // Clearing the field lets a repeated close do nothing and lets ShowWaitMessage
                    // start fresh.
                    _statusForm = null;
                }
                // Runs even when no wait form existed, bringing whichever form is active back to
                // the front.
                if (Form.ActiveForm != null)
                {
                    Form.ActiveForm.BringToFront();
                }
            }
            catch (Exception)
            {
            }

        }

        public static string GetPreferenceValue(int preferenceId, string userId = "")
        {
            string strResult = string.Empty;
            string strSql = string.Empty;
            SmartParam[] prms;

            // The value is looked up by preference id and user id, both passed as parameters
            // rather than joined into the SQL text.
            strSql = "SELECT preference_value ";
            strSql += "FROM preference_list ";
            strSql += "WHERE preference_id = @preference_id ";
            strSql += "AND user_id = @user_id ";

            // A null or empty user id looks up the "-1" row, which this query uses in place of a
            // real user.
            if (String.IsNullOrEmpty(userId))
            {
                prms = new SmartParam[]
                {
                    new SmartParam("@preference_id", preferenceId),
                    new SmartParam("@user_id", "-1")
                };
            }
            else
            {
                prms = new SmartParam[]
                 {
                    new SmartParam("@preference_id", preferenceId),
                    new SmartParam("@user_id", userId)
                 };
            }

            // A new client is opened for each call and disposed before the result is returned.
            using (DatabaseClient db = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
            {
                strResult = db.ExecuteSmartValue(strSql, prms).GetString();
            }

            return strResult;
        }

        /// <summary>
        /// This function sets the tab index of the desired control on the form to the lowest
        /// value in the form accounting for the controls on the form to be in nested panels.
        /// By same tab index the form allows navigation by tab in the same way as the click action would progress.
        /// </summary>
        public static void SetToTopTabIndex(Form frm, Control ctl)
        {
            // Loop through each control and increment the control tab index.
            foreach (Control childCtl in frm.Controls)
            {
                // Every control on the form, nested ones included, moves back one tab position, so
                // index 0 is free for the target.
                IncrementTabIndexes(childCtl, ctl);
            }

            // Last thing: set the controls that we wanted to be on top to 0 and give it focus.
            ctl.TabStop = true;
            // The target gets index 0 after the shift, so it comes first among its siblings and
            // receives focus at once.
            ctl.TabIndex = 0;
            ctl.Focus();
        }

        public static bool IsFeatureFlagEnabled(string featureFlag)
        {
            // Delegates the on/off decision to the shared feature flag helper, passing the flag
            // name unchanged.
            return FeatureFlagHelper.CheckFeatureFlagEnabledUsingFactory(featureFlag);
        }
        

        private static void IncrementTabIndexes(Control ctlIn, Control curCtlTabChange)
        {
            // Increment this control's tab index by 1.
            ctlIn.TabIndex += 1;

            // If this control has child controls then increment the children as well.
            foreach (Control childCtl in ctlIn.Controls)
            {
                // Children are shifted before their container's own check, so every descendant is
                // incremented exactly once.
                IncrementTabIndexes(childCtl, curCtlTabChange);
                // A container that directly holds the target is also set to tab stop 0, so tabbing
                // into its level reaches the target's panel first.
                if (ctlIn.Controls.Contains(curCtlTabChange))
                {
                    ctlIn.TabStop = true;
                    ctlIn.TabIndex = 0;
                }
            }
        }
    }
}
