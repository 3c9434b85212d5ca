// Test helper: a page of the site as a browser shows it. jsdom (npm, installed by tests/run into out/npm) loads the
// page with its scripts and the files they load, gives its forms' fields by name, posts its forms (jsdom only fires the submit), records alert/confirm
// (confirm answers OK), then runs the steps read from standard input as the body of
// an async function (page, window, document) and prints what they return as JSON on the last line.
// Usage: node tests/browser.js <url> [cookie header] < steps.js
const path = require("path");
const { JSDOM, VirtualConsole, CookieJar } = require(path.join(__dirname, "..", "out", "npm", "node_modules", "jsdom"));

class Page {
  constructor(cookies, url) {
    this.jar = new CookieJar();
    for (const c of (cookies || "").split(";").map(s => s.trim()).filter(Boolean)) this.jar.setCookieSync(c, url);
    this.alerts = []; this.errors = []; this.opened = [];
  }
  // Loads a URL (GET, or POST of a url-encoded body), following redirects; resolves when the page's load event has run.
  async open(url, body) {
    for (let i = 0; i < 10; i++) {
      const res = await fetch(url, { method: body ? "POST" : "GET", redirect: "manual", body,
        headers: { cookie: this.jar.getCookieStringSync(url), ...(body ? { "content-type": "application/x-www-form-urlencoded" } : {}) } });
      for (const c of res.headers.getSetCookie()) this.jar.setCookieSync(c, url);
      if (res.status >= 300 && res.status < 400 && res.headers.get("location")) { url = new URL(res.headers.get("location"), url).href; body = undefined; continue; }
      return this.show(await res.text(), url);
    }
    throw new Error("too many redirects");
  }
  show(html, url) {
    const vc = new VirtualConsole();
    vc.on("jsdomError", e => { if (!/Not implemented: (navigation|HTMLFormElement)/.test(e.message)) this.errors.push(e.message); });
    vc.on("error", (...a) => this.errors.push(a.join(" ")));
    const page = this;
    this.submission = null;
    this.dom = new JSDOM(html, { url, cookieJar: this.jar, runScripts: "dangerously", resources: "usable", pretendToBeVisual: true, virtualConsole: vc,
      beforeParse(w) {
        // a form's fields by name (form.field), which browsers give and jsdom lacks
        // (looked up as the page reads them, so a script inside the form finds the fields parsed before it)
        const base = Object.getPrototypeOf(w.HTMLFormElement.prototype);
        Object.setPrototypeOf(w.HTMLFormElement.prototype, new Proxy(base, { get: (t, k, form) =>
          typeof k === "string" && !(k in t) && form instanceof w.HTMLFormElement && form.elements.namedItem(k) || Reflect.get(t, k, form) }));
        w.alert = m => page.alerts.push(String(m));
        w.confirm = m => { page.alerts.push(String(m)); return true; };
        w.open = u => { page.opened.push(String(u)); return null; };
        w.HTMLFormElement.prototype.submit = function () { page.submission = page.submission || { form: this }; };
        // the document's named forms (document.SWMain), which browsers have and jsdom lacks
        w.document.addEventListener("DOMContentLoaded", () => { for (const f of w.document.forms) if (f.name && !(f.name in w.document)) Object.defineProperty(w.document, f.name, { value: f, configurable: true }); });
        w.addEventListener("submit", e => setTimeout(() => { if (!e.defaultPrevented) page.submission = page.submission || { form: e.target, submitter: e.submitter }; }));
      } });
    this.window = this.dom.window; this.document = this.window.document;
    return new Promise(r => this.window.addEventListener("load", () => setTimeout(r, 50)));
  }
  // Posts the form that the page has submitted (waits up to 5 s for one) and shows the answer.
  async submitted() {
    for (let i = 0; i < 100 && !this.submission; i++) await new Promise(r => setTimeout(r, 50));
    if (!this.submission) throw new Error("the page posted no form");
    const { form, submitter } = this.submission;
    const data = new this.window.FormData(form);
    if (submitter && submitter.name) data.append(submitter.name, submitter.value);
    const body = new URLSearchParams([...data].map(([k, v]) => [k, typeof v === "string" ? v : ""])).toString();
    const url = new URL(form.getAttribute("action") || this.window.location.href, this.window.location.href).href;
    this.window.close();
    return this.open(url, body);
  }
  // Waits until check() is true (up to 5 s), for the page's timers and requests.
  async until(check) {
    for (let i = 0; i < 100; i++) { if (check()) return true; await new Promise(r => setTimeout(r, 50)); }
    return false;
  }
}

(async () => {
  const [url, cookies] = process.argv.slice(2);
  const steps = require("fs").readFileSync(0, "utf8");
  const page = new Page(cookies, url);
  let result;
  try {
    await page.open(url);
    result = await new Function("page", "window", "document", "return (async () => {" + steps + "\n})()")(page, page.window, page.document);
  } catch (e) { result = { exception: String(e && e.stack || e) }; }
  for (const e of page.errors) console.error("page error: " + e);
  console.log(JSON.stringify(result === undefined ? null : result));
  process.exit(0);
})();
