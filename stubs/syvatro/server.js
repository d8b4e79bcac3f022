// Stand-in for the SyvaTro launch monitor's server. The device and its WebSocket server can't be
// had, so this small server on 127.0.0.1 takes their place for ctlSyvaTro: it answers each
// Subscribe with an Ack and broadcasts to subscribed clients the messages of the shot files a
// tester gives it. It makes up no messages of its own.
//
//   node server.js [port]               port from the argument, else env SYVATRO_PORT, else 9501
//   then type a shot file's path on stdin (one path a line) to broadcast it, or, from elsewhere:
//   node server.js --send <shotfile> [port]   asks the running server to broadcast that file
//
// Shot file: one JSON message a line, sent as written. A line "wait <ms>" pauses that long
// before the next message; blank lines and lines starting with "#" are skipped.
const fs = require('fs');
const path = require('path');
const WebSocket = require('ws');

const args = process.argv.slice(2);
const bSend = args[0] === '--send';
const iPort = Number((bSend ? args[2] : args[0]) || process.env.SYVATRO_PORT || 9501);

if (bSend) {
  const ws = new WebSocket(`ws://127.0.0.1:${iPort}`);
  ws.on('open', () => ws.send(JSON.stringify({ Type: 'Play', Payload: { File: path.resolve(args[1]) } }), () => ws.close()));
  ws.on('error', (e) => { console.error(e.message); process.exitCode = 1; });
} else {
  const wss = new WebSocket.WebSocketServer({ host: '127.0.0.1', port: iPort });
  const subscribed = new Set();
  const sleep = (ms) => new Promise((r) => setTimeout(r, ms));
  let pending = Promise.resolve();

  async function play(sFile) {
    let lines;
    try { lines = fs.readFileSync(sFile.trim(), 'utf8').split(/\r?\n/); } catch (e) { console.log(`cannot read ${sFile}: ${e.message}`); return; }
    let iSent = 0;
    for (const sLine of lines.map((l) => l.trim())) {
      if (sLine === '' || sLine.startsWith('#')) continue;
      const m = /^wait\s+(\d+)$/.exec(sLine);
      if (m) { await sleep(Number(m[1])); continue; }
      for (const c of subscribed) if (c.readyState === WebSocket.OPEN) c.send(sLine);
      iSent++;
    }
    console.log(`sent ${iSent} messages from ${sFile.trim()} to ${subscribed.size} client(s)`);
  }

  wss.on('connection', (ws) => {
    console.log('client connected');
    ws.on('message', (data) => {
      let msg;
      try { msg = JSON.parse(data.toString()); } catch (e) { console.log(`not JSON: ${data}`); return; }
      if (msg.Type === 'Subscribe') {
        subscribed.add(ws);
        ws.send(JSON.stringify({ Type: 'Ack', Payload: { Request: 'Subscribe', Topics: (msg.Payload || {}).Topics || [] } }));
        console.log('subscribed, Ack sent');
      } else if (msg.Type === 'Play') {
        pending = pending.then(() => play(msg.Payload.File));
      }
    });
    ws.on('close', () => { subscribed.delete(ws); console.log('client left'); });
  });
  wss.on('listening', () => console.log(`SyvaTro stand-in listening on ws://127.0.0.1:${iPort}`));
  require('readline').createInterface({ input: process.stdin }).on('line', (sLine) => {
    if (sLine.trim() !== '') pending = pending.then(() => play(sLine));
  });
}
