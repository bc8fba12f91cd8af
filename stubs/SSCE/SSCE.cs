// Stands in for the native SSCE spelling engine (ssce5332.dll, which 028 loads from "<Base Folder>\Spelling 7")
// and for its VB declare modules SSCE and SSCEVB, none of which are shipped: the functions 028 calls, under the
// same names, as managed static classes in the global namespace. One session, blocks of text with a cursor,
// per-word results, suggestions, lexicons with ignore/change actions and the user lexicon file. Words are checked
// and suggested by the NuGet package WeCantSpell.Hunspell with the en_US Hunspell dictionary, looked for beside
// this assembly and then in /usr/share/hunspell (Debian package hunspell-en-us).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Microsoft.Win32;
using WeCantSpell.Hunspell;

public static class SSCE
{
    /// <summary>Hunspell needs no key: the key is accepted as given.</summary>
    public static int SSCE_SetKey(int key) { return 0; }

    public static short SSCE_GetSid() { return Speller.GetSid(); }

    /// <summary>A new empty lexicon; an empty path keeps it in memory only.</summary>
    public static short SSCE_CreateLex(short sid, string path, int lang)
    {
        int e = Speller.Session(sid);
        if (e != 0) return (short)e;
        var lex = new Speller.Lexicon(path);
        if (lex.Path != "") lex.Save();
        return Speller.Add(lex);
    }

    public static int SSCE_CloseLex(short sid, short lexId)
    {
        int e = Speller.Session(sid);
        return e != 0 ? e : Speller.Lexicons.Remove(lexId) ? 0 : Speller.BadArg;
    }

    /// <summary>The word's action (e.g. 'i', 'A') and its other word, or NotFound when the exact word is absent.</summary>
    public static int SSCE_FindLexWord(short sid, short lexId, string word, ref string other, short otherLen)
    {
        int e = Speller.Session(sid);
        if (e != 0) return e;
        if (!Speller.Lexicons.TryGetValue(lexId, out var lex)) return Speller.BadArg;
        if (!lex.Entries.TryGetValue(word, out var entry)) return Speller.NotFound;
        other = entry.Other.Length < otherLen ? entry.Other : entry.Other.Substring(0, Math.Max(0, otherLen - 1));
        return entry.Action;
    }
}

public static class SSCEVB
{
    public static short SSCEVB_GetSid() { return Speller.GetSid(); }

    public static int SSCEVB_SetOption(short sid, int opt, int val)
    {
        int e = Speller.Session(sid);
        if (e != 0) return e;
        Speller.Options[opt] = val;
        return 0;
    }

    public static int SSCEVB_GetOption(short sid, int opt)
    {
        return Speller.Options.TryGetValue(opt, out int val) ? val : 0;
    }

    /// <summary>A block holding the first len characters of text, which may grow to maxLen; cursor at 0.</summary>
    public static short SSCEVB_OpenBlock(short sid, string text, int len, int maxLen, int copy)
    {
        int e = Speller.Session(sid);
        if (e != 0) return (short)e;
        if (len < 0 || len > text.Length || len > maxLen) return Speller.BadArg;
        var blk = new Speller.Block { Text = text.Substring(0, len), Max = maxLen };
        short id = Speller.NextBlockId++;
        Speller.Blocks[id] = blk;
        return id;
    }

    /// <summary>
    /// Moves the cursor to the first word from the cursor on that is doubled (DoubledWord) or not accepted
    /// (Misspelt, with the replacement of a change entry or else the word itself in otherWord) and returns
    /// that result; EndOfBlock when no such word is left.
    /// </summary>
    public static short SSCEVB_CheckBlock(short sid, short blkId, ref string errWord, ref string otherWord)
    {
        int e = Speller.Session(sid);
        if (e != 0) return (short)e;
        if (!Speller.Blocks.TryGetValue(blkId, out var b)) return Speller.BadArg;
        int[] prev = null;
        foreach (int[] w in Speller.Words(b.Text))
        {
            if (w[0] >= b.Cursor)
            {
                string word = b.Text.Substring(w[0], w[1]);
                string other = "";
                int result = prev != null && string.IsNullOrWhiteSpace(b.Text.Substring(prev[0] + prev[1], w[0] - prev[0] - prev[1]))
                    && string.Equals(word, b.Text.Substring(prev[0], prev[1]), StringComparison.OrdinalIgnoreCase)
                    ? Speller.DoubledWord : Speller.CheckWord(word, out other);
                if (result != 0)
                {
                    b.Cursor = w[0];
                    errWord = word;
                    otherWord = other;
                    return (short)(b.Result = result);
                }
            }
            prev = w;
        }
        b.Cursor = b.Text.Length;
        return (short)(b.Result = Speller.EndOfBlock);
    }

    /// <summary>Moves the cursor past the word at (or after) the cursor.</summary>
    public static int SSCEVB_NextBlockWord(short sid, short blkId)
    {
        int e = Speller.Session(sid);
        if (e != 0) return e;
        if (!Speller.Blocks.TryGetValue(blkId, out var b)) return Speller.BadArg;
        int[] w = b.Current();
        b.Cursor = w == null ? b.Text.Length : w[0] + w[1];
        return 0;
    }

    /// <summary>Replaces the word at the cursor; the cursor stays at its start.</summary>
    public static int SSCEVB_ReplaceBlockWord(short sid, short blkId, string word)
    {
        int e = Speller.Session(sid);
        if (e != 0) return e;
        if (!Speller.Blocks.TryGetValue(blkId, out var b)) return Speller.BadArg;
        int[] w = b.Current();
        if (w == null || b.Text.Length - w[1] + word.Length > b.Max) return Speller.BadArg;
        b.Text = b.Text.Substring(0, w[0]) + word + b.Text.Substring(w[0] + w[1]);
        b.Cursor = w[0];
        return 0;
    }

    /// <summary>
    /// Deletes the word at the cursor with the white space before it (after it, at the start of the text) and hands
    /// it back in word; the cursor goes to the start of the word before, so the next word is checked next.
    /// </summary>
    public static int SSCEVB_DelBlockWord(short sid, short blkId, ref string word)
    {
        int e = Speller.Session(sid);
        if (e != 0) return e;
        if (!Speller.Blocks.TryGetValue(blkId, out var b)) return Speller.BadArg;
        int[] w = b.Current();
        if (w == null) return Speller.BadArg;
        int from = w[0], to = w[0] + w[1];
        while (from > 0 && char.IsWhiteSpace(b.Text[from - 1])) from--;
        if (from == 0) { from = w[0]; while (to < b.Text.Length && char.IsWhiteSpace(b.Text[to])) to++; }
        word = b.Text.Substring(w[0], w[1]);
        b.Text = b.Text.Remove(from, to - from);
        int[] before = Speller.Words(b.Text).LastOrDefault(p => p[0] + p[1] <= from);
        b.Cursor = before == null ? from : before[0];
        return 0;
    }

    public static int SSCEVB_GetBlock(short sid, short blkId, ref string text)
    {
        int e = Speller.Session(sid);
        if (e != 0) return e;
        if (!Speller.Blocks.TryGetValue(blkId, out var b)) return Speller.BadArg;
        text = b.Text;
        return text.Length;
    }

    /// <summary>Text length, cursor, start of the word at the cursor (0-based) and the last check's result.</summary>
    public static int SSCEVB_GetBlockInfo(short sid, short blkId, ref int len, ref int start, ref int hilite, ref int result)
    {
        int e = Speller.Session(sid);
        if (e != 0) return e;
        if (!Speller.Blocks.TryGetValue(blkId, out var b)) return Speller.BadArg;
        int[] w = b.Current();
        len = b.Text.Length;
        start = b.Cursor;
        hilite = w == null ? b.Cursor : w[0];
        result = b.Result;
        return 0;
    }

    public static int SSCEVB_CloseBlock(short sid, short blkId)
    {
        int e = Speller.Session(sid);
        return e != 0 ? e : Speller.Blocks.Remove(blkId) ? 0 : Speller.BadArg;
    }

    /// <summary>0 for an accepted word, else Misspelt (other as in CheckBlock).</summary>
    public static int SSCEVB_CheckWord(short sid, string word, ref string other)
    {
        int e = Speller.Session(sid);
        if (e != 0) return e;
        int result = Speller.CheckWord(word, out string o);
        if (result != 0) other = o;
        return result;
    }

    /// <summary>Fills words/scores (similarity in percent) with up to max suggestions; returns their count.</summary>
    public static int SSCEVB_Suggest(short sid, string word, int depth, string[] words, short[] scores, int max)
    {
        int e = Speller.Session(sid);
        if (e != 0) return e;
        int n = 0, room = Math.Min(max, Math.Min(words.Length, scores.Length));
        foreach (string s in Speller.Main.Suggest(word))
        {
            if (n >= room) break;
            words[n] = s;
            scores[n++] = (short)(100 - 100 * Speller.Distance(word, s) / Math.Max(word.Length, s.Length));
        }
        return n;
    }

    /// <summary>Adds or replaces the word's entry; a lexicon with a file is written at once.</summary>
    public static int SSCEVB_AddToLex(short sid, short lexId, string word, int action, string other)
    {
        int e = Speller.Session(sid);
        if (e != 0) return e;
        if (!Speller.Lexicons.TryGetValue(lexId, out var lex) || string.IsNullOrEmpty(word)) return Speller.BadArg;
        lex.Entries[word] = new Speller.Entry { Action = action, Other = other ?? "" };
        if (lex.Path != "") lex.Save();
        return 0;
    }

    /// <summary>The id of the open lexicon with this path ("" for one kept in memory), or NotFound.</summary>
    public static short SSCEVB_GetLexId(string path)
    {
        string full = Speller.FullPath(path);
        foreach (var pair in Speller.Lexicons)
            if (pair.Value.Path == full) return pair.Key;
        return Speller.NotFound;
    }

    /// <summary>Names the HKCU key whose values UserLexPath / SelUserLexFile place the user lexicon; reopens it.</summary>
    public static int SSCEVB_SetRegTreeName(string tree)
    {
        Speller.Tree = tree;
        if (Speller.Main != null) Speller.OpenUserLex();
        return 0;
    }

    public static int SSCEVB_GetUserLexPath(ref string path) { path = Speller.UserLex("UserLexPath"); return 0; }

    public static int SSCEVB_GetSelUserLexFile(ref string file) { file = Speller.UserLex("SelUserLexFile"); return 0; }
}

/// <summary>The engine's one session: main dictionary, options, lexicons and blocks.</summary>
internal static class Speller
{
    internal const short BadArg = -1, NoDictionary = -2, NotFound = -3;
    internal const short Misspelt = 2, EndOfBlock = 64, DoubledWord = 128;
    const short Sid = 1;
    const int Ignore = 'i';

    internal static string Tree;
    internal static WordList Main;
    /// <summary>Options read 0 until set, except 512 (report plain misspellings, not only change entries).</summary>
    internal static readonly Dictionary<int, int> Options = new Dictionary<int, int> { [512] = 1 };
    internal static readonly Dictionary<short, Lexicon> Lexicons = new Dictionary<short, Lexicon>();
    internal static readonly Dictionary<short, Block> Blocks = new Dictionary<short, Block>();
    internal static short NextBlockId = 1;
    static short nextLexId = 1, userLexId;

    internal class Entry { public int Action; public string Other; }

    internal class Lexicon
    {
        public readonly string Path;
        public readonly Dictionary<string, Entry> Entries = new Dictionary<string, Entry>();

        public Lexicon(string path) { Path = FullPath(path); }

        /// <summary>One entry a line: the word alone for an ignore entry, else word TAB action TAB other word.</summary>
        public void Save()
        {
            Directory.CreateDirectory(System.IO.Path.GetDirectoryName(Path));
            File.WriteAllLines(Path, Entries.Select(p => p.Value.Action == Ignore && p.Value.Other == ""
                ? p.Key : p.Key + "\t" + (char)p.Value.Action + "\t" + p.Value.Other));
        }
    }

    internal class Block
    {
        public string Text;
        public int Max, Cursor, Result;

        /// <summary>The word at or after the cursor, as { start, length }.</summary>
        public int[] Current() { return Words(Text).FirstOrDefault(w => w[0] + w[1] > Cursor); }
    }

    /// <summary>Opens the session on first use: loads the dictionary and the user lexicon.</summary>
    internal static short GetSid()
    {
        if (Main == null)
        {
            string dic = new[] { System.IO.Path.GetDirectoryName(typeof(Speller).Assembly.Location), "/usr/share/hunspell" }
                .Select(d => System.IO.Path.Combine(d, "en_US.dic")).FirstOrDefault(File.Exists);
            if (dic == null) return NoDictionary;
            Main = WordList.CreateFromFiles(dic);
            OpenUserLex();
        }
        return Sid;
    }

    internal static int Session(short sid) { return Main == null ? NoDictionary : sid == Sid ? 0 : BadArg; }

    internal static short Add(Lexicon lex)
    {
        short id = nextLexId++;
        Lexicons[id] = lex;
        return id;
    }

    internal static string FullPath(string path)
    {
        return string.IsNullOrEmpty(path) ? "" : System.IO.Path.GetFullPath(path.Replace('\\', System.IO.Path.DirectorySeparatorChar));
    }

    /// <summary>A value under the HKCU key named by SetRegTreeName; by default ApplicationData\Spelling\user.lex.</summary>
    internal static string UserLex(string name)
    {
        using (RegistryKey key = string.IsNullOrEmpty(Tree) ? null : Registry.CurrentUser.OpenSubKey(Tree))
            return key?.GetValue(name) as string ?? (name == "UserLexPath"
                ? System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Spelling")
                : "user.lex");
    }

    internal static void OpenUserLex()
    {
        Lexicons.Remove(userLexId);
        var lex = new Lexicon(System.IO.Path.Combine(UserLex("UserLexPath"), UserLex("SelUserLexFile")));
        if (File.Exists(lex.Path))
            foreach (string line in File.ReadAllLines(lex.Path).Where(l => l != ""))
            {
                string[] f = line.Split('\t');
                lex.Entries[f[0]] = new Entry { Action = f.Length > 1 ? f[1][0] : Ignore, Other = f.Length > 2 ? f[2] : "" };
            }
        userLexId = Add(lex);
    }

    /// <summary>
    /// Open lexicons first (the word as written, else in lower case): 0 for an ignore entry, else Misspelt with the
    /// entry's replacement in other. Then 0 when the dictionary has the word or option 512 (report plain misspellings)
    /// is off; else Misspelt with the word itself in other (the word Ignore All, Change All and Add enter in a lexicon).
    /// </summary>
    internal static int CheckWord(string word, out string other)
    {
        other = "";
        foreach (Lexicon lex in Lexicons.Values)
            if (lex.Entries.TryGetValue(word, out var entry) || lex.Entries.TryGetValue(word.ToLowerInvariant(), out entry))
            {
                if (entry.Action == Ignore) return 0;
                other = entry.Other;
                return Misspelt;
            }
        if (Main.Check(word) || Options[512] == 0) return 0;
        other = word;
        return Misspelt;
    }

    /// <summary>Words as { start, length }: letters and digits, with apostrophes between letters.</summary>
    internal static IEnumerable<int[]> Words(string s)
    {
        for (int i = 0; i < s.Length; )
        {
            if (!IsWordChar(s, i)) { i++; continue; }
            int start = i;
            while (i < s.Length && IsWordChar(s, i)) i++;
            yield return new[] { start, i - start };
        }
    }

    static bool IsWordChar(string s, int i)
    {
        return char.IsLetterOrDigit(s[i]) || (s[i] == '\'' || s[i] == '\u2019')
            && i > 0 && i + 1 < s.Length && char.IsLetter(s[i - 1]) && char.IsLetter(s[i + 1]);
    }

    /// <summary>Levenshtein distance.</summary>
    internal static int Distance(string a, string b)
    {
        int[] row = Enumerable.Range(0, b.Length + 1).ToArray();
        for (int i = 1; i <= a.Length; i++)
        {
            int diag = row[0];
            row[0] = i;
            for (int j = 1; j <= b.Length; j++)
            {
                int next = Math.Min(Math.Min(row[j], row[j - 1]) + 1, diag + (a[i - 1] == b[j - 1] ? 0 : 1));
                diag = row[j];
                row[j] = next;
            }
        }
        return row[b.Length];
    }
}
