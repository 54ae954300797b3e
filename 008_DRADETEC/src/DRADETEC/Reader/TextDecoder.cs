namespace DRADETEC.Reader
{
    internal class TextDecoder
    {
        /// <summary>
        /// Decodes bytes with the named charset; an unknown charset gives back the original word.
        /// </summary>
        internal static string Decode(string charset, byte[] bytes, string originalWord)
        {
            System.Text.Encoding encoding;
            try
            {
                encoding = System.Text.Encoding.GetEncoding(charset);
            }
            catch (System.ArgumentException)
            {
                return originalWord;
            }
            return encoding.GetString(bytes);
        }
    }
}
