''' <summary>
''' Maps country names to international dialing codes using a fixed, case-insensitive lookup table
''' built once in the constructor. The constructor fills the private dictionary, and
''' GetDialingCodeByCountryName is the only way to read it, so every lookup sees the same table for
''' the life of the instance. Lookups must use the exact country name as stored, ignoring only
''' letter case, and return the stored code text unchanged. A name missing from the table yields a
''' fixed message string instead of an exception, while a null or empty name raises an
''' ArgumentException.
''' </summary>
Public Class CountryDialingCodes

    ' Dictionary to hold country names as keys and their dialing codes as values
    Private ReadOnly dialingCodesByCountry As Dictionary(Of String, String)

    ' Constructor to initialize the dictionary with case-insensitive comparison
    Public Sub New()
        ' Any exception raised while building the table is passed on to the caller, so a failed
        ' table leaves no usable instance.
        Try
            ' StringComparer.OrdinalIgnoreCase makes "india", "INDIA" and "India" find the same
            ' entry, but it does no trimming or spelling matching, so " India" or "Republic of
            ' Korea" will not match. The From initializer calls Add for each pair, so adding a
            ' second entry with a name already present (in any letter case) throws an
            ' ArgumentException when the object is constructed. Values may repeat: Canada and
            ' United States both map to "+1", and Kazakhstan and Russia both map to "+7". Some
            ' values hold several codes in one string separated by ", ", for example the Dominican
            ' Republic entry. Names containing commas, such as "Korea, South", must be passed in
            ' exactly that form.
            dialingCodesByCountry = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
                {"Afghanistan", "+93"},
                {"Albania", "+355"},
                {"Algeria", "+213"},
                {"Andorra", "+376"},
                {"Angola", "+244"},
                {"Antigua and Barbuda", "+1-268"},
                {"Argentina", "+54"},
                {"Armenia", "+374"},
                {"Australia", "+61"},
                {"Austria", "+43"},
                {"Azerbaijan", "+994"},
                {"Bahamas", "+1-242"},
                {"Bahrain", "+973"},
                {"Bangladesh", "+880"},
                {"Barbados", "+1-246"},
                {"Belarus", "+375"},
                {"Belgium", "+32"},
                {"Belize", "+501"},
                {"Benin", "+229"},
                {"Bhutan", "+975"},
                {"Bolivia", "+591"},
                {"Bosnia and Herzegovina", "+387"},
                {"Botswana", "+267"},
                {"Brazil", "+55"},
                {"Brunei", "+673"},
                {"Bulgaria", "+359"},
                {"Burkina Faso", "+226"},
                {"Burundi", "+257"},
                {"Cabo Verde", "+238"},
                {"Cambodia", "+855"},
                {"Cameroon", "+237"},
                {"Canada", "+1"},
                {"Central African Republic", "+236"},
                {"Chad", "+235"},
                {"Chile", "+56"},
                {"China", "+86"},
                {"Colombia", "+57"},
                {"Comoros", "+269"},
                {"Congo, Democratic Republic of the", "+243"},
                {"Congo, Republic of the", "+242"},
                {"Costa Rica", "+506"},
                {"Croatia", "+385"},
                {"Cuba", "+53"},
                {"Cyprus", "+357"},
                {"Czech Republic", "+420"},
                {"Denmark", "+45"},
                {"Djibouti", "+253"},
                {"Dominica", "+1-767"},
                {"Dominican Republic", "+1-809, +1-829, +1-849"},
                {"Ecuador", "+593"},
                {"Egypt", "+20"},
                {"El Salvador", "+503"},
                {"Equatorial Guinea", "+240"},
                {"Eritrea", "+291"},
                {"Estonia", "+372"},
                {"Eswatini", "+268"},
                {"Ethiopia", "+251"},
                {"Fiji", "+679"},
                {"Finland", "+358"},
                {"France", "+33"},
                {"Gabon", "+241"},
                {"Gambia", "+220"},
                {"Georgia", "+995"},
                {"Germany", "+49"},
                {"Ghana", "+233"},
                {"Greece", "+30"},
                {"Grenada", "+1-473"},
                {"Guatemala", "+502"},
                {"Guinea", "+224"},
                {"Guinea-Bissau", "+245"},
                {"Guyana", "+592"},
                {"Haiti", "+509"},
                {"Honduras", "+504"},
                {"Hungary", "+36"},
                {"Iceland", "+354"},
                {"India", "+91"},
                {"Indonesia", "+62"},
                {"Iran", "+98"},
                {"Iraq", "+964"},
                {"Ireland", "+353"},
                {"Israel", "+972"},
                {"Italy", "+39"},
                {"Jamaica", "+1-876, +1-658"},
                {"Japan", "+81"},
                {"Jordan", "+962"},
                {"Kazakhstan", "+7"},
                {"Kenya", "+254"},
                {"Kiribati", "+686"},
                {"Korea, North", "+850"},
                {"Korea, South", "+82"},
                {"Kosovo", "+383"},
                {"Kuwait", "+965"},
                {"Kyrgyzstan", "+996"},
                {"Laos", "+856"},
                {"Latvia", "+371"},
                {"Lebanon", "+961"},
                {"Lesotho", "+266"},
                {"Liberia", "+231"},
                {"Libya", "+218"},
                {"Liechtenstein", "+423"},
                {"Lithuania", "+370"},
                {"Luxembourg", "+352"},
                {"Madagascar", "+261"},
                {"Malawi", "+265"},
                {"Malaysia", "+60"},
                {"Maldives", "+960"},
                {"Mali", "+223"},
                {"Malta", "+356"},
                {"Marshall Islands", "+692"},
                {"Mauritania", "+222"},
                {"Mauritius", "+230"},
                {"Mexico", "+52"},
                {"Micronesia", "+691"},
                {"Moldova", "+373"},
                {"Monaco", "+377"},
                {"Mongolia", "+976"},
                {"Montenegro", "+382"},
                {"Morocco", "+212"},
                {"Mozambique", "+258"},
                {"Myanmar", "+95"},
                {"Namibia", "+264"},
                {"Nauru", "+674"},
                {"Nepal", "+977"},
                {"Netherlands", "+31"},
                {"New Zealand", "+64"},
                {"Nicaragua", "+505"},
                {"Niger", "+227"},
                {"Nigeria", "+234"},
                {"North Macedonia", "+389"},
                {"Norway", "+47"},
                {"Oman", "+968"},
                {"Pakistan", "+92"},
                {"Palau", "+680"},
                {"Palestine", "+970"},
                {"Panama", "+507"},
                {"Papua New Guinea", "+675"},
                {"Paraguay", "+595"},
                {"Peru", "+51"},
                {"Philippines", "+63"},
                {"Poland", "+48"},
                {"Portugal", "+351"},
                {"Qatar", "+974"},
                {"Romania", "+40"},
                {"Russia", "+7"},
                {"Rwanda", "+250"},
                {"Saint Kitts and Nevis", "+1-869"},
                {"Saint Lucia", "+1-758"},
                {"Saint Vincent and the Grenadines", "+1-784"},
                {"Samoa", "+685"},
                {"San Marino", "+378"},
                {"Sao Tome and Principe", "+239"},
                {"Saudi Arabia", "+966"},
                {"Senegal", "+221"},
                {"Serbia", "+381"},
                {"Seychelles", "+248"},
                {"Sierra Leone", "+232"},
                {"Singapore", "+65"},
                {"Slovakia", "+421"},
                {"Slovenia", "+386"},
                {"Solomon Islands", "+677"},
                {"Somalia", "+252"},
                {"South Africa", "+27"},
                {"South Sudan", "+211"},
                {"Spain", "+34"},
                {"Sri Lanka", "+94"},
                {"Sudan", "+249"},
                {"Suriname", "+597"},
                {"Sweden", "+46"},
                {"Switzerland", "+41"},
                {"Syria", "+963"},
                {"Taiwan", "+886"},
                {"Tajikistan", "+992"},
                {"Tanzania", "+255"},
                {"Thailand", "+66"},
                {"Timor-Leste", "+670"},
                {"Togo", "+228"},
                {"Tonga", "+676"},
                {"Trinidad and Tobago", "+1-868"},
                {"Tunisia", "+216"},
                {"Turkey", "+90"},
                {"Turkmenistan", "+993"},
                {"Tuvalu", "+688"},
                {"Uganda", "+256"},
                {"Ukraine", "+380"},
                {"United Arab Emirates", "+971"},
                {"United Kingdom", "+44"},
                {"United States", "+1"},
                {"Uruguay", "+598"},
                {"Uzbekistan", "+998"},
                {"Vanuatu", "+678"},
                {"Vatican City", "+379"},
                {"Venezuela", "+58"},
                {"Vietnam", "+84"},
                {"Yemen", "+967"},
                {"Zambia", "+260"},
                {"Zimbabwe", "+263"}
        }
        Catch ex As Exception
            ' Rethrows the construction failure, such as the duplicate-key ArgumentException from
            ' the initializer, so the caller that tried to create the object receives it.
            Throw ex
        End Try
    End Sub

    ' Method to get the dialing code for a given country name
    Public Function GetDialingCodeByCountryName(ByVal countryName As String) As String
        ' Covers both input validation and the lookup, so callers receive the ArgumentException
        ' below as well as any failure from the dictionary.
        Try
            ' Null and empty names are rejected before the lookup because Dictionary.TryGetValue
            ' throws ArgumentNullException for a Nothing key. A whitespace-only name such as " "
            ' passes this check and then falls through to the not-found result.
            If String.IsNullOrEmpty(countryName) Then
                ' The message is formed by joining the passed value directly in front of the fixed
                ' text, with no separator between them.
                Throw New ArgumentException(countryName & "Country name cannot be null or empty.")
            End If

            ' Variable to hold the dialing code
            Dim dialingCode As String = Nothing

            ' Attempt to retrieve the dialing code for the given country name
            If dialingCodesByCountry.TryGetValue(countryName, dialingCode) Then
                ' The stored string is returned exactly as written in the table. For example,
                ' "antigua and barbuda" returns "+1-268", and "jamaica" returns "+1-876, +1-658"
                ' as a single string that callers must split themselves if they need the
                ' individual codes.
                Return dialingCode
            Else
                ' An unknown name does not throw and does not return Nothing. It returns this
                ' fixed text, which is the same type as a real code. For example, "Atlantis"
                ' returns "Dialing code not found". Any caller that needs to detect a missing
                ' country has to compare against this exact literal, so changing the wording
                ' changes that contract.
                Return "Dialing code not found" ' Return a message for not found country names
            End If

        Catch ex As Exception
            ' Passes on the ArgumentException raised for null or empty input, and any other
            ' exception from the lookup, to the caller unchanged in type.
            Throw ex
        End Try
    End Function

End Class
