/*
 * Pairs two strings, Key and IV, as one value type.
 */
namespace VelleRa.BLL.Tools
{
    public struct CypherKeys
    {
        public string Key;
        public string IV;
    }
}
