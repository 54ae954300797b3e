/*
 * Holds one mail header field and builds its wire form. SetData strips line breaks from the value
 * and cuts it at folding whitespace. HeaderEncode then turns each piece into chunks, where runs
 * whose byte count in the default encoding differs from their character count become Base64
 * encoded-words. The chunks are joined with a line break plus folding whitespace, and HeaderLine
 * prefixes the field name and a colon. Inside HeaderEncode, the nested ExString merges
 * neighbouring words of the same kind, cuts encoded runs to fit the room left on a line, and
 * caches its encoded form.
 */
using System;
using System.Collections;
using System.Text;
using DRADETEC.Transfer;

namespace DRADETEC.Writer.Header
{
    /// <summary>
    /// ヘッダ文字列構造データ
    /// </summary>
    public class HeaderString
    {
        /// <summary>
        /// Base64変換
        /// </summary>
        internal static ITransferEncoder Encoder = new Base64Transfer();

        //ヘッダフィールド名
        private string _HeaderName;
        //データ小文字
        private string _HeaderLowerName;

        //ヘッダ生データ
        private string _HeaderData;
        //ヘッダ変換済みデータ
        private string _HeaderEncodeData;

        /// <summary>
        /// ヘッダフィールド小文字単語
        /// </summary>
        internal string LowerName
        {
            get
            {
                // The lower-cased name is computed on first use and cached.
                if (this._HeaderLowerName == null) {
                    this._HeaderLowerName = this._HeaderName.ToLower();
                }

                return this._HeaderLowerName;
            }
        }
        /// <summary>
        /// ヘッダフィールド単語
        /// </summary>
        public string Name
        {
            get
            {
                return this._HeaderName;
            }
        }
        /// <summary>
        /// ヘッダデータ
        /// </summary>
        public string Data
        {
            get
            {
                return this._HeaderData;
            }
        }
        /// <summary>
        /// ヘッダ変換済みデータ
        /// </summary>
        public string EncodeData
        {
            get
            {
                return this._HeaderEncodeData;
            }
        }
        /// <summary>
        /// ヘッダ文字列の作成
        /// </summary>
        /// <returns></returns>
        internal string HeaderLine
        {
            get
            {
                // Gives "Name: value" with the already folded value, for example "Subject: abc".
                return this._HeaderName + ": " + this._HeaderEncodeData;
            }
        }

        /// <summary>
        /// インスタンスを初期化
        /// </summary>
        /// <param name="Name"></param>
        /// <param name="Data"></param>
        public HeaderString(string Name, string Data)
        {
            this._HeaderName = Name;
            // Encoded-words use MailConstants.DefaultEncoding.
            this.SetData(Data, MailConstants.DefaultEncoding);
        }

        /// <summary>
        /// インスタンスを初期化
        /// </summary>
        /// <param name="Name"></param>
        /// <param name="Data"></param>
        /// <param name="EncodeCharset"></param>
        public HeaderString(string Name, string Data, string EncodeCharset)
        {
            // Encoding.GetEncoding throws for an unknown charset name, before any field is set.
            Encoding EncodeObject = Encoding.GetEncoding(EncodeCharset);

            this._HeaderName = Name;
            this.SetData(Data, EncodeObject);
        }

        /// <summary>
        /// ヘッダ文字変換
        /// </summary>
        /// <param name="Data"></param>
        /// <param name="EncodeObject"></param>
        internal void SetData(string Data, Encoding EncodeObject)
        {
            //ヘッダー本文内にある改行を消去
            this._HeaderData = Data.Replace("\r", string.Empty).Replace("\n", string.Empty);

            //折り返しの空白をタブに置き換えて分割
            string[] StringSpritData = this._HeaderData.Replace(MailConstants.FoldingWhitespace, "\t").Split('\t');

            //目的単語のフォーマットを作り直す
            //フィールド名に３文字付け足して
            //全体部を７２文字以内に収めたい
            ArrayList arrlFormatHeaderData = new ArrayList();
            // Empty pieces, such as those from leading or doubled folding whitespace, are skipped
            // so they add no empty lines.
            foreach (string splitData in StringSpritData) {
                if (splitData.Length != 0) {
                    // The budget is 72 minus the name length minus 3. For "Subject" (7
                    // characters), HeaderEncode gets 62, and every continuation line uses the same
                    // figure.
                    arrlFormatHeaderData.AddRange(HeaderString.HeaderEncode(splitData, 72 - this._HeaderName.Length - 3, EncodeObject));
                }
            }

            //ヘッダデータ作成
            this._HeaderEncodeData = string.Join(MailConstants.LineBreak + MailConstants.FoldingWhitespace, (string[])arrlFormatHeaderData.ToArray(typeof(string)));
        }

        /// <summary>
        /// 指定のエンコードで変換し、Base64のエンコードワードにする
        /// </summary>
        internal static string EncodeWord(string Source, Encoding EncodeObject)
        {
            // An empty source gives an empty string rather than an empty encoded-word.
            if (Source.Length <= 0) {
                return string.Empty;
            }

            // Builds the RFC 2047 B form =?charset?B?base64?=. The charset label comes from
            // WebName, and the bytes come from the encoding passed in.
            return "=?" + EncodeObject.WebName + "?B?" + Encoder.Encode(EncodeObject.GetBytes(Source)) + "?=";
        }

        /// <summary>
        /// ヘッダの値を変換する
        /// </summary>
        /// <returns></returns>
        public static string[] HeaderEncode(string Source, int MaxLength, string EncodeCharset)
        {
            // Resolving the name throws for an unknown charset; the Encoding overload does the
            // rest.
            Encoding EncodeObject = Encoding.GetEncoding(EncodeCharset);
            return HeaderEncode(Source, MaxLength, EncodeObject);
        }

        /// <summary>
        /// ヘッダの値を変換する
        /// </summary>
        /// <returns></returns>
        public static string[] HeaderEncode(string Source, int MaxLength)
        {
            return HeaderEncode(Source, MaxLength, MailConstants.DefaultEncoding);
        }

        /// <summary>
        /// ヘッダの値を指定のエンコードで変換し、行の長さに収まるよう分割する
        /// </summary>
        /// <returns></returns>
        internal static string[] HeaderEncode(string Source, int MaxLength, Encoding Encoding)
        {
            // Null or empty input gives an empty array, so SetData adds no line for it.
            if (Source == null || Source.Length == 0) {
                return new string[] { };
            }

            ArrayList exStringList = new ArrayList();

            //' 'で割り、JIS対応の文字列とそうでない文字列に分ける(組み立て時に足りなくなった文字をMaxLengthまでたす)
            string[] spritSource = Source.Split(' ');
            // Splitting on single spaces means two spaces in a row produce an empty word, which
            // NextJoin turns into a trailing space on its neighbour.
            foreach (string s in spritSource) {
                exStringList.Add(new ExString(s, Encoding));
            }

            //半角の文字列結合
            //'win.com'とか'zip'など、小文字数文字書き連ねったもの
            ArrayList joinStringArray = new ArrayList();
            // Each word is offered to the next one. If both are of the same kind, or the next is
            // empty, its text moves into the next word and it is left empty and not kept. Example:
            // for "a b X" where X needs encoding, a merges into b to give "a b", which stays
            // beside X, leaving two entries.
            for (int i = 0; i < exStringList.Count - 1; i++) {
                ExString es = (ExString)exStringList[i];
                es.NextJoin((ExString)exStringList[i + 1]);
                if (es.Source.Length != 0) {
                    joinStringArray.Add(es);
                }
            }
            // The last word has nothing after it to absorb it, so it is always added.
            joinStringArray.Add(exStringList[exStringList.Count - 1]);


            //文字列生成
            ArrayList toStringList = new ArrayList();

            // Two characters are held in reserve below MaxLength when cutting encoded runs; with
            // MaxLength 62 the cut budget is 60. startLength is the room left on the current line,
            // at first the whole reduced budget.
            int maxLength = MaxLength - 2;
            int startLength = maxLength;

            //半角文字列を取り出す
            foreach (ExString es in joinStringArray) {
                ExString[] exResult = es.CutString(maxLength, startLength);
                // The room for the next word becomes the budget minus the length of the last piece
                // just produced.
                toStringList.AddRange(exResult);

                //次回の開始文字列長を設定
                startLength = maxLength - exResult[exResult.Length - 1].Data.Length;
            }

            //文字列の結合(不要なスペースは変換時に値が変わる)
            ArrayList result = new ArrayList();
            string stringSource = string.Empty;
            ExString odlExString = null;
            foreach (ExString exStringNow in toStringList) {
                // A new line starts when adding the piece would pass MaxLength and the current
                // line is not empty, so an oversized piece is kept whole on an empty line.
                // Example: with MaxLength 62, a 40-character line followed by a 30-character piece
                // is emitted, and the piece starts the next line.
                if (MaxLength < stringSource.Length + exStringNow.Data.Length && stringSource.Length != 0) {
                    result.Add(stringSource);
                    // When the kind changes at a line break, the piece is rebuilt from its source
                    // with a leading space, so the space that separated the two kinds is carried
                    // into the new line's text.
                    if (odlExString == null || odlExString.JISWord == exStringNow.JISWord) {
                        stringSource = exStringNow.Data;
                    } else {
                        stringSource = new ExString(" " + exStringNow.Source, Encoding).Data;
                    }
                } else {
                    if (stringSource.Length != 0) {
                        // Pieces sharing a line are separated by one space.
                        stringSource += " ";
                    }
                    stringSource += exStringNow.Data;
                }
                odlExString = exStringNow;
            }

            // The last partial line is added here.
            if (stringSource.Length != 0) {
                result.Add(stringSource);
            }

            return (string[])result.ToArray(typeof(string));
        }

        /// <summary>
        /// 変換済み文字列クラス
        /// </summary>
        private class ExString
        {
            //本体データ
            private string _Source;
            //JIS対応文字数かどうか
            public bool JISWord;

            //ヘッダ変換済みデータ
            private string _Data;
            //エンコードオブジェクト
            private Encoding _Encoding;

            /// <summary>
            /// 本体データ
            /// </summary>
            public string Source
            {
                get
                {
                    return this._Source;
                }
            }
            /// <summary>
            /// ヘッダ変換済みデータ
            /// </summary>
            public string Data
            {
                get
                {
                    // Cached on first read. HeaderEncode completes every NextJoin call before
                    // reading Data, so the cache sees the merged source.
                    if (this._Data == null) {
                        if (this.JISWord) {
                            this._Data = EncodeWord(this._Source, this._Encoding);
                        } else {
                            this._Data = this._Source;
                        }
                    }
                    return this._Data;
                }
            }

            /// <summary>
            /// インスタンスを初期化
            /// </summary>
            /// <param name="s"></param>
            /// <param name="Encoding"></param>
            public ExString(string s, Encoding Encoding)
            {
                this._Source = s;
                this._Encoding = Encoding;
                // A word needs encoding when the default encoding's byte count differs from its
                // character count. For example, "zip" is 3 characters and, if it encodes to 3
                // bytes, stays plain.
                this.JISWord = !(MailConstants.DefaultEncoding.GetByteCount(this._Source) == this._Source.Length);
            }

            /// <summary>
            /// 逐次以降の文字列と連結できるかどうかテストする
            /// </summary>
            /// <param name="next"></param>
            public void NextJoin(ExString next)
            {
                //次の文字列が空
                if (next.Source.Length == 0) {
                    // An empty next word takes this word's text plus a trailing space and its
                    // kind, and this word is left empty.
                    next._Source = this._Source + ' ';
                    next.JISWord = this.JISWord;
                    this._Source = string.Empty;
                    return;
                }

                //共にjis対応文字列のみなら逐次以降の文字列と結合させる
                if (this.JISWord && next.JISWord) {
                    // Same-kind neighbours merge, keeping the separating space inside, so that one
                    // encoded-word or one plain run covers both. Words of differing kinds are left
                    // unchanged.
                    next._Source = this._Source + ' ' + next._Source;
                    this._Source = string.Empty;
                    return;
                }

                //共に非jis対応文字列のみなら逐次以降の文字列と結合させる
                if (!this.JISWord && !next.JISWord) {
                    next._Source = this._Source + ' ' + next._Source;
                    this._Source = string.Empty;
                    return;
                }
            }

            /// <summary>
            /// 変換後の長さが上限を超えないよう文字列を分割して配列で返す
            /// </summary>
            public ExString[] CutString(int MaxByte, int StartLength)
            {
                //半角なら分割しない
                if (!this.JISWord) {
                    // Plain words are never split, even when they are longer than the line budget.
                    return new ExString[] { this };
                }

                //処理
                int maxLength = StartLength;
                ArrayList exStringList = new ArrayList();
                string sourceString = string.Empty;

                foreach (char sourceChar in this._Source) {
                    // Each character is tried against the encoded length of the piece so far plus
                    // that character. The first piece is limited by StartLength and later ones by
                    // MaxByte. If not even one character fits StartLength, the empty first piece
                    // is dropped and cutting goes on under MaxByte.
                    if (maxLength < EncodeWord(sourceString + sourceChar, this._Encoding).Length)
                    {
                        //文字列付近を超えたときの処理
                        ExString es = new ExString(sourceString, this._Encoding);
                        // The kind is copied from this word rather than recomputed for the piece.
                        es.JISWord = this.JISWord;

                        if (sourceString.Length != 0) {
                            exStringList.Add(es);
                        }
                        //文字列の変更
                        sourceString = string.Empty;
                        maxLength = MaxByte;
                    }
                    //文字列の連結
                    sourceString += sourceChar;
                }

                // Whatever remains after the loop forms the last piece.
                if (sourceString.Length != 0) {
                    ExString es = new ExString(sourceString, this._Encoding);
                    es.JISWord = this.JISWord;

                    exStringList.Add(es);
                }

                return (ExString[])exStringList.ToArray(typeof(ExString));
            }
        }
    }
}
