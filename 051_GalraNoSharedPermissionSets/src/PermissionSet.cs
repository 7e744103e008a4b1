using System;
using System.Collections.Generic;
using System.Text;

namespace GalraNo.Shared.PermissionSets
{
    /// <summary>Which list of permission strings a token lives in: transactions ("T") or documents/windows and operations ("D", "S").</summary>
    public enum PERMISSION_TOKEN_TYPE : short
    {
        TYPE_TRANSACTION = 1,
        TYPE_DACC = 2,
        PT_EPM = TYPE_TRANSACTION,
        PT_EHR = TYPE_DACC
    }

    /// <summary>
    /// A user's permissions as the gperms rows hold them: per token type a list of permission
    /// strings, each one character per permission position in blocks of 250 (position p is
    /// character p mod 250 of string p / 250). A character minus 64 is the token: view 1, add 2,
    /// update 4, delete 8, print 16; an operation is allowed when all five are set.
    /// </summary>
    public class PermissionSet
    {
        private const int BlockSize = 250;
        private const int Allowed = 31;

        private readonly Dictionary<PERMISSION_TOKEN_TYPE, List<string>> m_Strings = new Dictionary<PERMISSION_TOKEN_TYPE, List<string>>();

        public void ClearPermissions()
        {
            m_Strings.Clear();
        }

        private List<string> Strings(PERMISSION_TOKEN_TYPE type)
        {
            if (type != PERMISSION_TOKEN_TYPE.TYPE_TRANSACTION) type = PERMISSION_TOKEN_TYPE.TYPE_DACC;
            if (!m_Strings.TryGetValue(type, out var list)) m_Strings[type] = list = new List<string>();
            return list;
        }

        public string GetPermissionString(short index, PERMISSION_TOKEN_TYPE type)
        {
            var list = Strings(type);
            return index >= 0 && index < list.Count ? list[index] ?? string.Empty : string.Empty;
        }

        /// <summary>Ors a permission string into the one at the index, token by token.</summary>
        public void MergePermissionString(short index, PERMISSION_TOKEN_TYPE type, string permissions)
        {
            var list = Strings(type);
            while (list.Count <= index) list.Add(string.Empty);
            var current = list[index] ?? string.Empty;
            permissions = permissions ?? string.Empty;
            var merged = new StringBuilder();
            for (int i = 0; i < Math.Max(current.Length, permissions.Length); i++)
            {
                merged.Append((char)(64 | Token(current, i) | Token(permissions, i)));
            }
            list[index] = merged.ToString();
        }

        private static int Token(string permissions, int i)
        {
            return i < permissions.Length && permissions[i] > 64 ? permissions[i] - 64 : 0;
        }

        private int TokenAt(PERMISSION_TOKEN_TYPE type, int position)
        {
            return position < 0 ? 0 : Token(GetPermissionString((short)(position / BlockSize), type), position % BlockSize);
        }

        public string GetToken(PERMISSION_TOKEN_TYPE type, int position)
        {
            return TokenAt(type, position).ToString();
        }

        public void UpdateToken(PERMISSION_TOKEN_TYPE type, int position, string token)
        {
            var list = Strings(type);
            int index = position / BlockSize, offset = position % BlockSize;
            while (list.Count <= index) list.Add(string.Empty);
            var chars = new StringBuilder(list[index] ?? string.Empty);
            while (chars.Length <= offset) chars.Append('@');
            chars[offset] = (char)(64 + short.Parse(token));
            list[index] = chars.ToString();
        }

        public bool ViewPermission(short type, int position) => (TokenAt((PERMISSION_TOKEN_TYPE)type, position) & 1) != 0;

        public bool AddPermission(short type, int position) => (TokenAt((PERMISSION_TOKEN_TYPE)type, position) & 2) != 0;

        public bool UpdatePermission(short type, int position) => (TokenAt((PERMISSION_TOKEN_TYPE)type, position) & 4) != 0;

        public bool DeletePermission(short type, int position) => (TokenAt((PERMISSION_TOKEN_TYPE)type, position) & 8) != 0;

        public bool PrintPermission(short type, int position) => (TokenAt((PERMISSION_TOKEN_TYPE)type, position) & 16) != 0;

        /// <summary>Operations are the system ("S") items, kept with the DACC strings.</summary>
        public bool OperationAllowed(int position) => (TokenAt(PERMISSION_TOKEN_TYPE.TYPE_DACC, position) & Allowed) == Allowed;
    }
}
