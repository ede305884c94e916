/*
 * Declares per-model lookups of type and price, and the summed price of several models.
 */
namespace Midarel.St.Price.Models
{
    public interface ISelector
    {
        string GetTypeOfModel(string modelName);
        double GetPrice(string modelName);
        double GetTotalPrice(System.Collections.Generic.IEnumerable<string> modelNames);
    }
}
