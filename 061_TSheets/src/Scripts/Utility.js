// The mobile pages' shared script (~/Scripts/Utility.js), held nowhere else: a value as the pages send it to their page methods,
// which URL-decode it (RFC 3986: encodeURIComponent with ! ' ( ) * escaped too).
function rfc3986EncodeURIComponent(str) {
    return encodeURIComponent(str).replace(/[!'()*]/g, function (c) { return "%" + c.charCodeAt(0).toString(16).toUpperCase(); });
}
