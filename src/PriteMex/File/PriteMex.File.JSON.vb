' Validates JSON against a JSON schema using Json.NET's schema support. Its overloads accept
' either parsed tokens or raw strings, and schemas either as text or as already-parsed objects.
' Overloads that take schema text parse it again on every call, so a caller checking many
' documents can parse the schema once and use a JsonSchema overload. Parse failures are turned
' into a False result, except in LoadJson, which throws a new generic exception instead.
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json.Schema

Namespace PriteMex.File

    Module module_JSON

        ''' <summary>
        ''' Accepts any JToken, including arrays. A schema that fails to parse also returns False,
        ''' so the caller cannot tell that apart from an invalid document.
        ''' </summary>
        Public Function ValidateJson(Json As JToken, Schema As String) As Boolean
            Dim ParsedSchema As JsonSchema

            Try
                ParsedSchema = JsonSchema.Parse(Schema)
            Catch ex As Exception
                Return False
            End Try

            If Json.IsValid(ParsedSchema) Then
                Return True
            Else
                Return False
            End If
        End Function


        ''' <summary>
        ''' A JObject argument binds to this more specific overload rather than the JToken one. The
        ''' result is the same.
        ''' </summary>
        Public Function ValidateJson(Json As JObject, Schema As String) As Boolean
            Dim ParsedSchema As JsonSchema

            Try
                ParsedSchema = JsonSchema.Parse(Schema)
            Catch ex As Exception
                Return False
            End Try

            If Json.IsValid(ParsedSchema) Then
                Return True
            Else
                Return False
            End If
        End Function


        ''' <summary>
        ''' This is the only overload that reports why it failed. Each failing stage adds one entry
        ''' to Messages when a list is supplied, and schema errors are added one per entry after a
        ''' header.
        ''' </summary>
        Public Function ValidateJson(Json As String, Schema As String, Optional ByRef Messages As List(Of String) = Nothing) As Boolean
            Dim JObj As JObject
            Dim ParsedSchema As JsonSchema
            Dim Errors As List(Of String)

            Try
                JObj = JObject.Parse(Json)
            Catch ex As Exception
                If Messages IsNot Nothing Then Messages.Add("Error while parsing the json string." & ex.ToString)
                Return False
            End Try

            Try
                ParsedSchema = JsonSchema.Parse(Schema)
            Catch ex As Exception
                ' The schema stage reuses the JSON-parse wording, so only the appended exception
                ' text shows which stage failed.
                If Messages IsNot Nothing Then Messages.Add("Error while parsing the json string." & ex.ToString)
                Return False
            End Try

            ' Errors is always created, so IsValid can collect reasons even when the caller passed
            ' no Messages list.
            Errors = New List(Of String)
            If JObj.IsValid(ParsedSchema, Errors) Then
                Return True
            Else
                If Messages IsNot Nothing Then
                    Messages.Add("Error while validating the document.")
                    For Each m In Errors
                        Messages.Add(m)
                    Next
                End If
                Return False
            End If
        End Function

        ''' <summary>
        ''' No parsing happens here. A Nothing Json or Schema is not guarded against.
        ''' </summary>
        Public Function ValidateJson(Json As JObject, Schema As JsonSchema) As Boolean
            If Json.IsValid(Schema) Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Function ValidateJson(Json As String, Schema As JsonSchema) As Boolean
            Dim JObj As JObject

            Try
                JObj = JObject.Parse(Json)
            Catch ex As Exception
                Return False
            End Try

            If JObj.IsValid(Schema) Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' The new exception carries neither the parser's message nor an inner exception.
        ''' </summary>
        Public Function LoadJson(JsonString As String) As JObject
            Try
                Return JObject.Parse(JsonString)
            Catch ex As Exception
                Throw New Exception("Invalid json string")
            End Try
        End Function

    End Module

End Namespace
