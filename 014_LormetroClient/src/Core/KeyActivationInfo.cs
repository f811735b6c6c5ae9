namespace Lormetro.Core
{
    /// <summary>
    /// The signed activation reply that the licence service sends and that SwActivation stores in
    /// the licence file: Signature is the Base64 DSA signature over Data.ToXml().
    /// </summary>
    public class KeyActivationInfo
    {
        public string Signature { get; set; }

        public KeyActivationData Data { get; set; }
    }
}
