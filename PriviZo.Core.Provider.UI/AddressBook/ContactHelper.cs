using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Xml.Linq;
using ExcelDataReader;
using Microsoft.VisualBasic;
using PriviZo.Core.Provider.Contact;

namespace PriviZo.Core.Provider.UI.AddressBook
{
    /// <summary>
    /// The address book screen's rules that need no window: search, groups, and reading the
    /// contacts of the import files.
    /// </summary>
    public static class ContactHelper
    {
        /// <summary>
        /// True when the name or the number holds the keyword (case ignored); an empty keyword matches all.
        /// </summary>
        public static bool Match(Contact contact, string keyword)
        {
            if (string.IsNullOrEmpty(keyword))
                return true;
            return (contact.Name ?? string.Empty).IndexOf(keyword, StringComparison.OrdinalIgnoreCase) >= 0
                || (contact.Number ?? string.Empty).IndexOf(keyword, StringComparison.OrdinalIgnoreCase) >= 0;
        }

        /// <summary>
        /// Fills each group's Contacts with the contacts whose GroupIdList holds the group's id.
        /// </summary>
        public static void Group(IEnumerable<Contact> contacts, IEnumerable<ContactGroup> groups)
        {
            foreach (ContactGroup group in groups)
            {
                group.Contacts.Clear();
                foreach (Contact contact in contacts)
                    if (contact.GroupIdList != null && contact.GroupIdList.Contains(group.Id))
                        group.Contacts.Add(contact);
            }
        }

        /// <summary>
        /// vCard 2.1/3.0: FN (else N's given and family name) is the name, the first TEL the number,
        /// CATEGORIES the category; QUOTED-PRINTABLE values (in their CHARSET, else UTF-8) and
        /// backslash escapes are decoded.
        /// </summary>
        public static List<Contact> ReadVcard(string file)
        {
            List<Contact> contacts = new List<Contact>();
            Contact contact = null;
            List<string> lines = new List<string>();
            foreach (string line in File.ReadAllLines(file))
            {
                string last = lines.Count > 0 ? lines[lines.Count - 1] : string.Empty;
                // A quoted-printable line that ends with = (a soft line break) goes on in the next line.
                if (last.EndsWith("=") && last.ToUpperInvariant().Contains("QUOTED-PRINTABLE"))
                    lines[lines.Count - 1] = last.Substring(0, last.Length - 1) + line;
                // A line that starts with a space or a tab goes on from the line before.
                else if (lines.Count > 0 && line.Length > 0 && (line[0] == ' ' || line[0] == '\t'))
                    lines[lines.Count - 1] += line.Substring(1);
                else
                    lines.Add(line);
            }
            foreach (string line in lines)
            {
                int colon = line.IndexOf(':');
                if (colon < 0)
                    continue;
                string[] parameters = line.Substring(0, colon).ToUpperInvariant().Split(';');
                string key = parameters[0].Substring(parameters[0].LastIndexOf('.') + 1);
                string value = line.Substring(colon + 1).Trim();
                if (parameters.Any(p => p.EndsWith("QUOTED-PRINTABLE")))
                    value = DecodeQuotedPrintable(value, parameters.Where(p => p.StartsWith("CHARSET=")).Select(p => p.Substring(8)).FirstOrDefault() ?? "UTF-8");
                if (key == "BEGIN")
                    contact = new Contact();
                else if (contact == null)
                    continue;
                else if (key == "END")
                {
                    contacts.Add(contact);
                    contact = null;
                }
                else if (key == "FN")
                    contact.Name = Unescape(value);
                else if (key == "N" && contact.Name.Length == 0)
                {
                    string[] parts = Regex.Split(value, @"(?<!\\);").Select(Unescape).ToArray();
                    contact.Name = ((parts.Length > 1 ? parts[1] : string.Empty) + " " + parts[0]).Trim();
                }
                else if (key == "TEL" && contact.Number.Length == 0)
                    contact.Number = Unescape(value);
                else if (key == "CATEGORIES")
                    contact.Category = Unescape(value);
            }
            return contacts;
        }

        private static string DecodeQuotedPrintable(string value, string charset)
        {
            List<byte> bytes = new List<byte>();
            for (int i = 0; i < value.Length; i++)
            {
                if (value[i] == '=' && i + 2 < value.Length && Uri.IsHexDigit(value[i + 1]) && Uri.IsHexDigit(value[i + 2]))
                {
                    bytes.Add(Convert.ToByte(value.Substring(i + 1, 2), 16));
                    i += 2;
                }
                else
                    bytes.Add((byte)value[i]);
            }
            return Encoding.GetEncoding(charset).GetString(bytes.ToArray());
        }

        /// <summary>
        /// vCard 3.0: \n is a line break, a backslash before any other character stands for that character.
        /// </summary>
        private static string Unescape(string value)
        {
            return Regex.Replace(value, @"\\(.)", m => m.Groups[1].Value == "n" || m.Groups[1].Value == "N" ? "\n" : m.Groups[1].Value);
        }

        /// <summary>
        /// Writes the contacts in a format that the import reads back: vCard 3.0, XML, or CSV
        /// (UTF-8 with its byte-order mark).
        /// </summary>
        public static void Export(IEnumerable<Contact> contacts, ExportType type, string file)
        {
            if (type == ExportType.Xml)
                new XElement("Contacts", contacts.Select(c => new XElement("Contact", new XElement("Name", c.Name), new XElement("Number", c.Number), new XElement("Category", c.Category)))).Save(file);
            else if (type == ExportType.Csv)
                File.WriteAllLines(file, new[] { "Name,Number,Category" }.Concat(contacts.Select(c => string.Join(",", new[] { c.Name, c.Number, c.Category }.Select(v => "\"" + (v ?? string.Empty).Replace("\"", "\"\"") + "\"")))), Encoding.UTF8);
            else if (type == ExportType.VCard)
                File.WriteAllText(file, string.Concat(contacts.Select(c => "BEGIN:VCARD\r\nVERSION:3.0\r\nFN:" + Escape(c.Name) + "\r\nTEL:" + Escape(c.Number) + "\r\nCATEGORIES:" + Escape(c.Category) + "\r\nEND:VCARD\r\n")));
        }

        private static string Escape(string value)
        {
            return Regex.Replace(value ?? string.Empty, @"[\\,;]", @"\$0").Replace("\r\n", "\\n").Replace("\n", "\\n");
        }

        /// <summary>
        /// &lt;Contacts&gt;&lt;Contact&gt;&lt;Name/&gt;&lt;Number/&gt;&lt;Category/&gt;&lt;/Contact&gt;...&lt;/Contacts&gt;
        /// </summary>
        public static List<Contact> ReadXml(string file)
        {
            return XDocument.Load(file).Descendants("Contact").Select(e => new Contact
            {
                Name = (string)e.Element("Name") ?? string.Empty,
                Number = (string)e.Element("Number") ?? string.Empty,
                Category = (string)e.Element("Category") ?? string.Empty
            }).ToList();
        }

        /// <summary>
        /// A CSV file whose first row names the columns (see ReadTable); fields may be quoted. Its
        /// byte-order mark gives the encoding; without one it is read in the encoding given, by
        /// default the system's code page (Excel saves CSV so).
        /// </summary>
        public static List<Contact> ReadCsv(string file, Encoding encoding = null)
        {
            List<string[]> rows = new List<string[]>();
            List<string> row = new List<string>();
            StringBuilder cell = new StringBuilder();
            string text = File.ReadAllText(file, encoding ?? Encoding.Default);
            bool quoted = false;
            for (int i = 0; i < text.Length; i++)
            {
                char c = text[i];
                if (quoted)
                {
                    if (c != '"')
                        cell.Append(c);
                    else if (i + 1 < text.Length && text[i + 1] == '"')
                        cell.Append(text[++i]);
                    else
                        quoted = false;
                }
                else if (c == '"')
                    quoted = true;
                else if (c == ',' || c == '\n')
                {
                    row.Add(cell.ToString());
                    cell.Length = 0;
                    if (c == '\n')
                    {
                        rows.Add(row.ToArray());
                        row.Clear();
                    }
                }
                else if (c != '\r')
                    cell.Append(c);
            }
            if (cell.Length > 0 || row.Count > 0)
            {
                row.Add(cell.ToString());
                rows.Add(row.ToArray());
            }
            return ReadTable(rows);
        }

        /// <summary>
        /// The first sheet of an Excel workbook (.xls or .xlsx), read like a CSV file.
        /// </summary>
        public static List<Contact> ReadExcel(string file)
        {
            List<string[]> rows = new List<string[]>();
            using (FileStream stream = File.OpenRead(file))
            using (IExcelDataReader reader = ExcelReaderFactory.CreateReader(stream))
            {
                while (reader.Read())
                {
                    string[] row = new string[reader.FieldCount];
                    for (int i = 0; i < row.Length; i++)
                        row[i] = Convert.ToString(reader.GetValue(i));
                    rows.Add(row);
                }
            }
            return ReadTable(rows);
        }

        /// <summary>
        /// The contacts (item class 40) of Outlook's default Contacts folder (10), reached late-bound
        /// like OutlookTool does: full name, mobile number, categories.
        /// </summary>
        public static List<Contact> ReadOutlook()
        {
            List<Contact> contacts = new List<Contact>();
            dynamic outlook = Interaction.CreateObject("Outlook.Application");
            foreach (dynamic item in outlook.GetNamespace("MAPI").GetDefaultFolder(10).Items)
            {
                if ((int)item.Class == 40)
                    contacts.Add(new Contact { Name = (string)item.FullName ?? string.Empty, Number = (string)item.MobileTelephoneNumber ?? string.Empty, Category = (string)item.Categories ?? string.Empty });
            }
            return contacts;
        }

        /// <summary>
        /// The first row names the columns: the first one whose name holds "name" gives the name, one
        /// holding "phone", "mobile", "tel" or "number" the number, "categor" or "group" the category
        /// (without such names the first row is data too: name, number). Rows with neither name nor number are skipped.
        /// </summary>
        public static List<Contact> ReadTable(List<string[]> rows)
        {
            List<Contact> contacts = new List<Contact>();
            if (rows.Count == 0)
                return contacts;
            string[] header = rows[0].Select(h => h.Trim().ToLowerInvariant()).ToArray();
            int name = Array.FindIndex(header, h => h.Contains("name"));
            int number = Array.FindIndex(header, h => h.Contains("phone") || h.Contains("mobile") || h.Contains("tel") || h.Contains("number"));
            int category = Array.FindIndex(header, h => h.Contains("categor") || h.Contains("group"));
            bool hasHeader = name >= 0 || number >= 0;
            if (!hasHeader)
            {
                name = 0;
                number = 1;
            }
            foreach (string[] row in rows.Skip(hasHeader ? 1 : 0))
            {
                Contact contact = new Contact
                {
                    Name = Cell(row, name),
                    Number = Cell(row, number),
                    Category = Cell(row, category)
                };
                if (contact.Name.Length > 0 || contact.Number.Length > 0)
                    contacts.Add(contact);
            }
            return contacts;
        }

        private static string Cell(string[] row, int index)
        {
            return index >= 0 && index < row.Length && row[index] != null ? row[index].Trim() : string.Empty;
        }
    }
}
