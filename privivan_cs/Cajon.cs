using System;
using System.Text;

/// <summary>
/// The driver pages' session check and the encoding they exchange ids with.
/// </summary>
public static class Cajon
{
    // A session is valid once the login has put the user's login in it.
    public static bool ValidaSesion(object login)
    {
        return login != null && login.ToString().Trim() != String.Empty;
    }

    // Turns letters by 13 and digits by 5, leaving the rest: encoding twice gives the text back, so the
    // same call encodes an id for a link and decodes the one received.
    public static string Encripta(string texto)
    {
        StringBuilder resultado = new StringBuilder(texto.Length);
        foreach (char c in texto)
        {
            if (c >= 'a' && c <= 'z') resultado.Append((char)('a' + (c - 'a' + 13) % 26));
            else if (c >= 'A' && c <= 'Z') resultado.Append((char)('A' + (c - 'A' + 13) % 26));
            else if (c >= '0' && c <= '9') resultado.Append((char)('0' + (c - '0' + 5) % 10));
            else resultado.Append(c);
        }
        return resultado.ToString();
    }
}
