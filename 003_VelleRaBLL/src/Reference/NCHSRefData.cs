/*
 * Holds three decimal values that Init fills with decimal.MinValue.
 */
namespace VelleRa.BLL.Reference
{
  public struct NCHSRefData
  {
    public decimal P03;
    public decimal P50;
    public decimal P97;

    /// <summary>
    /// A default struct holds zeros; Init is needed to set all three fields to decimal.MinValue.
    /// </summary>
    public void Init()
    {
      P03 = decimal.MinValue;
      P50 = decimal.MinValue;
      P97 = decimal.MinValue;
    }
  }
}
