/*
 * Rebuilds one header value from numbered pieces. HeaderCollector keeps its HeaderPart pieces
 * sorted by order number. When the first piece is marked encoded, Combine reads every piece as
 * charset'language'data, gathers the decoded bytes and turns them into text with a single charset.
 * Otherwise it runs each piece through HeaderString.HeaderDecode and joins the results.
 */
namespace DRADETEC.Reader.Header
{
    internal class HeaderList
    {
        private System.Collections.ArrayList items;
        public HeaderList()
        {
            items = new System.Collections.ArrayList();
        }
    }
    internal class HeaderPart
    {
        public readonly int order;
        public readonly bool isEncoded;
        public readonly string text;
        public HeaderPart(int order, bool isEncoded, string text)
        {
            this.order = order;
            this.isEncoded = isEncoded;
            this.text = text;
        }
    }
    internal class HeaderCollector
    {
        public readonly string fieldName;
        private System.Collections.ArrayList parts;
        public HeaderCollector(string name)
        {
            fieldName = name.ToLower();
            parts = new System.Collections.ArrayList();
        }
        public void AddPart(HeaderPart part)
        {
            // Keeps parts ascending by order, and a piece with an equal order goes after the
            // existing one; adding orders 2, 0, 1 yields 0, 1, 2.
            for (int i = 0; i < parts.Count; i++)
            {
                if (part.order < ((HeaderPart)parts[i]).order)
                {
                    parts.Insert(i, part);
                    return;
                }
            }
            parts.Add(part);
        }
        public string Combine()
        {
            string result = string.Empty;
            string charset = "iso-2022-jp";
            string language = "jp";
            if (parts.Count == 0)
            {
                return string.Empty;
            }
            // The first piece's isEncoded flag alone decides the path for all pieces.
            if (((HeaderPart)parts[0]).isEncoded)
            {
                string[] values = new string[parts.Count];
                for (int i = 0; i < values.Length; i++)
                {
                    values[i] = ((HeaderPart)parts[i]).text;
                }
                result = DecodeParts(values, ref charset, ref language);
            }
            else
            {
                foreach (HeaderPart part in parts)
                {
                    result = result + HeaderString.HeaderDecode(part.text);
                }
            }
            return result;
        }
        private static string DecodeParts(string[] values, ref string charset, ref string language)
        {
            // A value with no apostrophe is DATA only, one apostrophe gives CODE'DATA and two give
            // CODE'LANG'DATA; "utf-8'en'abc" gives CODE utf-8, LANG en, DATA abc. Three or more
            // apostrophes do not match.
            string pattern = "^(((?<DATA>[^']*))|((?<CODE>[^']*)'(?<DATA>[^']*))|((?<CODE>[^']*)'(?<LANG>[^']*)'(?<DATA>[^']*)))$";
            System.Text.RegularExpressions.Regex regex = new System.Text.RegularExpressions.Regex(pattern);
            string encodingName = charset;
            System.IO.MemoryStream buffer = new System.IO.MemoryStream();
            foreach (string value in values)
            {
                System.Text.RegularExpressions.Match match = regex.Match(value);
                if (!match.Success)
                {
                    // On a failed match that single value becomes the result, and bytes gathered
                    // from earlier pieces are dropped.
                    return value;
                }
                byte[] raw = System.Text.Encoding.ASCII.GetBytes(match.Groups["DATA"].Value);
                DRADETEC.Transfer.ITransferEncoder decoder = new DRADETEC.Transfer.QuotedPrintableTransfer('%');
                byte[] decoded = decoder.Decode(raw);
                buffer.Write(decoded, 0, decoded.Length);
                // The last non-empty CODE names the charset for the whole buffer and is passed
                // back through charset; with no CODE the caller's default is used.
                if (match.Groups["CODE"].Value.Length != 0)
                {
                    encodingName = match.Groups["CODE"].Value;
                    charset = encodingName;
                }
            }
            string result = System.Text.Encoding.GetEncoding(encodingName).GetString(buffer.ToArray());
            return result;
        }
    }
}
