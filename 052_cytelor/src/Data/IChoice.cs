/*
 * Describes a named choice with its label and display text.
 */
namespace cytelor.Data
{
    public interface IChoice
    {
        int Identity { get; set; }
        string Name { get; set; }
        string Label { get; set; }
        string Display { get; set; }
    }
}
